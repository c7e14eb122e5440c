' Attaches files to the selection form: it saves a file as a row in HistoricoDocumentos, lists the
' stored documents in a grid, resets the form and switches between its tabs. Saving checks the
' inputs and, for document types 1 to 4, takes the legal-basis number and type from PPAVersao. It
' then inserts the history row when its key is new, streams the file into that row inside a
' transaction and reloads the list. The routines share the global glbSQL string and the
' glbSnapShot recordset, the form-level tabDocumentos array and grid, and the locDocExiste flag,
' which the list loader sets and the save check reads. Clearing the form reloads the legal-basis
' combo and caches the newest PPA start year and key.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports GARMETIX.Financeira.PL.Aplicacao.ControleVersaoPPA
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Support
Imports VBLibrary.mscommon
Imports VBLibrary.VB6File
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmSelecao
    Inherits SUForm

    ''' <summary>
    ''' Saves the chosen file under the key made of reference date, document type, unit and
    ''' legal-basis number. The order matters: a row is first inserted with a placeholder body so
    ''' that the second, updatable query always finds it, and only then is the file content written.
    ''' Any failing query jumps to ErrorHandler, which only restores the cursor.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim snpAux As DAORecordset
        Dim snpDocumentos As DAORecordset
        Dim i As Int16
        Dim strExtensao As String = ""

        ' An empty path is refused only when locDocExiste is zero, that is, when the last list
        ' load found no documents for the current filter.
        If locDocExiste = 0 Then
            If txtCaminhoDocumento.Text = "" Then
                supSMsgBox("Informe um caminho para o documento!", vbExclamation)
                Exit Sub
            End If
        End If

        ' When locnmArquivoSaida holds a file name that differs from the typed path, the file is
        ' copied to the typed path and then deleted, so the upload below reads the copy. Errors
        ' from the delete are ignored so that a file that can't be removed doesn't stop the save.
        If locnmArquivoSaida <> "" And locnmArquivoSaida <> txtCaminhoDocumento.Text Then
            modProjCorp.subCopiaArquivoSemMSG(locnmArquivoSaida, txtCaminhoDocumento.Text)
            On Error Resume Next
            Kill(locnmArquivoSaida)
            On Error GoTo ErrorHandler
        End If

        ' An empty path skips the availability check; otherwise the save stops when
        ' funArquivoDisponivel rejects the file.
        If Not txtCaminhoDocumento.Text = "" Then
            If Not funArquivoDisponivel(txtCaminhoDocumento.Text) Then
                Exit Sub
            End If
        End If

        If Not supCampoPreenchido(mskdtReferencia) Then Exit Sub
        ' Type 6 requires a legal-basis number, and the box is re-enabled first when it is empty
        ' or "0" so the user can type one in.
        If Val(mskCdTipoDocto.Text) = 6 Then
            If Trim(msknrFundamentoLegal.Text) = "0" Or Trim(msknrFundamentoLegal.Text) = "" Then
                msknrFundamentoLegal.Enabled = True
            End If
            If Not supCampoPreenchido(msknrFundamentoLegal) Then Exit Sub
        End If
        ' For types 5 and above, with the unit in PR and a movement year of 2001 or later, the
        ' legal-basis number must also be a filled numeric value.
        If Val(mskCdTipoDocto.Text) >= 5 Then
            If glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2001 Then
                If Not supNumericoPreenchido(msknrFundamentoLegal, False) Then
                    Exit Sub
                End If
            End If
        End If


        ' For types 1 and 2 the legal-basis number and type come from the PPA version row, not
        ' from the user. The version is 1 when the first position option is selected and otherwise
        ' the typed version, so "3" gives nrVersao = 3, while an empty box gives Val = 0.
        If Val(mskCdTipoDocto.Text) = 1 Or Val(mskCdTipoDocto.Text) = 2 Then

            glbSQL = "SELECT nrFundamentoLegal, idFundamentoLegal FROM PPAVersao "
            glbSQL = glbSQL & " WHERE cdChavePrimaria = " & Val(mskCdChavePrimaria.Text)
            glbSQL = glbSQL & " AND nrVersao = " & If(optPosicaoDados(0).Value = True, 1, Val(mskNrVersao.Text))

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then GoTo ErrorHandler

            If Not glbSnapShot.EOF Then
                msknrFundamentoLegal.Text = glbSnapShot!nrFundamentoLegal.Value

                ' Selects the combo entry whose ItemData equals the stored id; if none matches,
                ' the earlier selection stays.
                For i = 0 To cboIdFundamentoLegal.ListCount - 1

                    If cboIdFundamentoLegal.ItemData(i) = Val(glbSnapShot!idFundamentoLegal.Value) Then
                        cboIdFundamentoLegal.ListIndex = i
                        Exit For
                    End If

                Next i

            End If

            glbSnapShot.Close()


        ElseIf Val(mskCdTipoDocto.Text) = 3 Or Val(mskCdTipoDocto.Text) = 4 Then

            ' Types 3 and 4 read the LDO columns, aliased to the same field names so the code
            ' below matches the branch above, and filter on dtAnoReferencia with the same box
            ' value.
            glbSQL = "SELECT nrFundamentoLegalLDO nrFundamentoLegal, idFundamentoLegalLDO idFundamentoLegal FROM PPAVersao "
            glbSQL = glbSQL & " WHERE dtAnoReferencia = " & Val(mskCdChavePrimaria.Text)
            glbSQL = glbSQL & " AND nrVersao = " & If(optPosicaoDados(0).Value = True, 1, Val(mskNrVersao.Text))

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then GoTo ErrorHandler

            If Not glbSnapShot.EOF Then
                msknrFundamentoLegal.Text = glbSnapShot!nrFundamentoLegal.Value

                For i = 0 To cboIdFundamentoLegal.ListCount - 1

                    If cboIdFundamentoLegal.ItemData(i) = Val(glbSnapShot!idFundamentoLegal.Value) Then
                        cboIdFundamentoLegal.ListIndex = i
                        Exit For
                    End If

                Next i

            End If

            glbSnapShot.Close()

        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo ErrorHandler

        ' The extension is stored with the row in dsExtensaoArquivo.
        strExtensao = modProjCorp.funRetornaExtensao(txtCaminhoDocumento.Text)

        'Verifica Documento na Base para Saber se e Inserir ou Alterar
        'Essa diferenca ocorre devido ao diferentes tipos de Banco de Dados
        'ODBC na Forma de Inserir a Imagem
        glbSQL = "SELECT * FROM HistoricoDocumentos"
        ' CONVERT style 102 reads the date as year first, which matches the YYYY/MM/DD text.
        ' Quotes in the legal-basis number are doubled, so 12'A becomes 12''A and stays a single
        ' SQL literal.
        glbSQL = glbSQL & " WHERE dtReferencia =  CONVERT(DATETIME, '" & VB6Methods.Format6(mskdtReferencia.Text, "YYYY/MM/DD", 0, 0) & "', 102)"
        glbSQL = glbSQL & " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        glbSQL = glbSQL & " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma, snpAux) Then GoTo ErrorHandler

        ' A row is inserted only when none exists for the four-field key, so saving again for the
        ' same key replaces the stored file instead of adding a second row.
        If snpAux.EOF Then

            sugBeginTrans()

            glbSQL = "Insert into HistoricoDocumentos (cdTipoDocumento, dtReferencia, cdUnidadeGestora, cdFundamentoLegal, "
            glbSQL = glbSQL & " idFundamentoLegal, dsCaminhoArquivo, dsDocumento, dsExtensaoArquivo, dsCompactado) Values"
            glbSQL = glbSQL & " (" & Val(mskCdTipoDocto.Text)
            ' The insert sends the date as an mm/dd/yyyy literal, unlike the CONVERT used by the
            ' lookups.
            glbSQL = glbSQL & ", '" & VB6Methods.Format6(mskdtReferencia.Text, "mm/dd/yyyy", 0, 0) & "'"
            glbSQL = glbSQL & "," & Val(mskcdUG.Text)
            glbSQL = glbSQL & ",'" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
            ' The legal-basis type comes from the selected combo entry, or 0 when nothing is
            ' selected.
            If cboIdFundamentoLegal.ListIndex > -1 Then
                glbSQL = glbSQL & "," & cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex)
            Else
                glbSQL = glbSQL & ", 0 "
            End If
            glbSQL = glbSQL & ",'" & Replace(txtCaminhoDocumento.Text, "'", "''") & "'"
            ' dsDocumento gets a single-space placeholder; the real content is written through the
            ' recordset below.
            glbSQL = glbSQL & ",' '"
            glbSQL = glbSQL & ", '" & Replace(strExtensao, "'", "''") & "'"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Execute, glbPlataforma) Then GoTo ErrorHandler

            sugCommitTrans()

        End If

        glbSQL = "Select * From HistoricoDocumentos"
        glbSQL = glbSQL & " WHERE dtReferencia =  CONVERT(DATETIME, '" & VB6Methods.Format6(mskdtReferencia.Text, "YYYY/MM/DD", 0, 0) & "', 102)"
        glbSQL = glbSQL & " AND cdTipoDocumento = " & Val(mskCdTipoDocto.Text)
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        glbSQL = glbSQL & " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"

        ' The same key is read again as a Dynaset because Edit and Update need an updatable
        ' recordset.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.Dynaset, glbPlataforma, snpDocumentos) Then GoTo ErrorHandler

        If Not snpDocumentos.EOF Then

            sugBeginTrans()

            snpDocumentos.Edit()
            snpDocumentos!dsCaminhoArquivo.Value = txtCaminhoDocumento.Text


            ' funArquivoParaBD copies the file into the dsDocumento field. When it fails, the
            ' transaction is rolled back and the field keeps whatever it held before.
            If Not funArquivoParaBD(Me, txtCaminhoDocumento.Text, snpDocumentos!dsDocumento) Then
                sugRollback()
                GoTo ErrorHandler
            End If

            snpDocumentos.Update(1, False)
            snpDocumentos.Close()

            sugCommitTrans()

        End If

        snpAux.Close()

        ' Resets the array to one unused slot, so UBound is 0 and the grid has 0 rows, before the
        ' list is reloaded and the form cleared.
        tabDocumentos = New typDocumentos(0) {}
        tgrDocumentos.Rows = 0
        tgrDocumentos.Visible = True
        tgrDocumentos.Rows = VB6ArrayMethods.UBound6(tabDocumentos, 1)
        tgrDocumentos.RowIndex = VB6ArrayMethods.UBound6(tabDocumentos, 1)
        tgrDocumentos.ColumnIndex = 1

        subCarregaDocumentos()

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


        supLimpaForm(Me)
        Exit Sub
ErrorHandler:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Fills the legal-basis combo and looks up an id with funProcuraidFundamentoLegal, falling
    ''' back to funBuscaidFundamentoLegal when the first returns -1. When an id is found and matches
    ''' an entry, that entry is selected and the combo and its label are locked.
    ''' </summary>
    Private Sub subCarregaTipoFundamento()
        Dim x As Int16
        Dim idFundamento As Int16
        '*** Carrega Tipo Fundamento Legal os Existentes
        sugPreencherComboTipoFundamentoLegal(cboIdFundamentoLegal)

        idFundamento = funProcuraidFundamentoLegal()

        If idFundamento = -1 Then
            idFundamento = funBuscaidFundamentoLegal()
        End If

        If idFundamento > -1 Then
            For x = 0 To cboIdFundamentoLegal.ListCount - 1
                If cboIdFundamentoLegal.ItemData(x) = idFundamento Then
                    cboIdFundamentoLegal.ListIndex = x
                    cboIdFundamentoLegal.Enabled = False
                    lblIdFundamentoLegal.Enabled = False
                    Exit For
                End If
            Next x
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds tabDocumentos and the grid from HistoricoDocumentos for the current type. Slot 0 is
    ''' never filled: each record grows the array by one and writes to the new last index. With
    ''' three records, indexes 1 to 3 are used, UBound is 3 and the grid shows 3 rows.
    ''' </summary>
    Private Sub subCarregaDocumentos()
        tabDocumentos = New typDocumentos(0) {}
        tgrDocumentos.Rows = 0
        tgrDocumentos.Rows = VB6ArrayMethods.UBound6(tabDocumentos, 1)
        tgrDocumentos.RowIndex = VB6ArrayMethods.UBound6(tabDocumentos, 1)
        tgrDocumentos.ColumnIndex = 1

        'Carrega Documentos
        glbSQL = "SELECT * "

        glbSQL = glbSQL & " FROM HistoricoDocumentos "
        glbSQL = glbSQL & " WHERE cdTipoDocumento = " & Val(mskCdTipoDocto.Text)

        ' Only types 5 and 6 narrow the list, by unit and by legal-basis number, and only by the
        ' boxes that are filled; other types list every document of the type.
        If mskCdTipoDocto.Text = "5" Or mskCdTipoDocto.Text = "6" Then
            If Not mskcdUG.Text = "" Then
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
            End If

            If Not msknrFundamentoLegal.Text = "" Then
                glbSQL = glbSQL & " AND cdFundamentoLegal = '" & Replace(msknrFundamentoLegal.Text, "'", "''") & "'"
            End If

        End If

        ' Highest type first, then oldest reference date first.
        glbSQL = glbSQL & " ORDER BY cdTipoDocumento DESC, dtReferencia "
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma, snpDocumentos) Then Exit Sub

        If Not snpDocumentos.EOF Then

            Do While Not snpDocumentos.EOF

                ReDim Preserve tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1) + 1)

                tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).DtReferencia = snpDocumentos!DtReferencia.Value
                tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).cdTipoDocto = snpDocumentos!cdTipoDocumento.Value
                tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).cdUnidadeGestora = snpDocumentos!cdUnidadeGestora.Value
                tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).nrFundamentoLegal = snpDocumentos!cdFundamentoLegal.Value
                Dim i As Int16
                ' Points the combo at the row's idFundamentoLegal to get the type for the
                ' description lookup. As a side effect the combo ends on the last row's type, and
                ' a row with no match reuses the earlier selection.
                For i = 0 To cboIdFundamentoLegal.ListCount - 1
                    If cboIdFundamentoLegal.ItemData(i) = Val(snpDocumentos!idFundamentoLegal.Value) Then
                        cboIdFundamentoLegal.ListIndex = i
                        Exit For
                    End If
                Next i


                ' For every type, the description comes from funObterDescricaoFundamentoLegal with
                ' the row's number and unit and the selected type, or is a single space when
                ' nothing is selected.
                If mskCdTipoDocto.Text = "1" Or mskCdTipoDocto.Text = "2" Or mskCdTipoDocto.Text = "3" Or mskCdTipoDocto.Text = "4" Then
                    If cboIdFundamentoLegal.ListIndex >= 0 Then
                        tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).dsFundamentoLegal = funObterDescricaoFundamentoLegal(snpDocumentos!cdFundamentoLegal.Value, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), snpDocumentos!cdUnidadeGestora.Value)
                    Else
                        tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).dsFundamentoLegal = " "
                    End If
                Else
                    If cboIdFundamentoLegal.ListIndex >= 0 Then
                        tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).dsFundamentoLegal = funObterDescricaoFundamentoLegal(snpDocumentos!cdFundamentoLegal.Value, cboIdFundamentoLegal.ItemData(cboIdFundamentoLegal.ListIndex), snpDocumentos!cdUnidadeGestora.Value)
                    Else
                        tabDocumentos(VB6ArrayMethods.UBound6(tabDocumentos, 1)).dsFundamentoLegal = " "
                    End If
                End If


                tgrDocumentos.Rows = VB6ArrayMethods.UBound6(tabDocumentos, 1)

                ' The grid Tag keeps the current row index as trimmed text.
                tgrDocumentos.Tag = Trim(tgrDocumentos.RowIndex)
                snpDocumentos.MoveNext()
                ' The flag is set once at least one row is read and cleared when none is; the
                ' empty-path check in the save handler depends on it.
                locDocExiste = True
            Loop

            tgrDocumentos.Refresh(0)

        Else
            locDocExiste = False
        End If

        snpDocumentos.Close()

    End Sub

    ''' <summary>
    ''' Returns the form to its starting state. It clears the PPA fields, shows only the first tab,
    ''' restores the fixed heights, disables Grava and Exclui and reloads the legal-basis types.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        msknrFundamentoLegal.Clear()
        lbldsFundamentoLegal.Caption = ""
        mskCdChavePrimaria.Text = ""
        mskCdChavePrimaria.Enabled = True
        lblPPA.Enabled = True
        lblPPA.Caption = ""
        locCdEmenta = 0
        mskNrVersao.Text = ""
        lblStatus.Caption = ""
        msknrFundamentoLegal.Enabled = True
        fraPosicaoDados.Enabled = False
        optPosicaoDados(0).Enabled = False
        optPosicaoDados(1).Enabled = False
        fraDadosVersao.Enabled = False
        mskNrVersao.Enabled = False
        lblStatus.Enabled = False
        optPosicaoDados(0).Value = True
        cmdCriar.Enabled = True
        cmdConsultar.Enabled = False
        cmdAlterar.Enabled = False
        SSTabSelecao.TabVisible(0) = True
        SSTabSelecao.TabVisible(1) = False
        SSTabSelecao.Tab = 0
        SSPanPagina0.Enabled = True
        SSPanPagina1.Enabled = False
        Me.SSTabSelecao.Height = 5055
        Me.Height = 7150

        trgResumo.Rows = 0
        trgResumo.Refresh(0)

        lblTotais.Visible = False
        lblReceitasTotais.Visible = False
        lblDespesasTotais.Visible = False

        'desabilita o botao de gravar e de excluir
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        subCarregaTipoFundamento()

        glfDtAnoVigenciaNatureza = 0

        locAnoInicialPPA = 0
        locChavePrimaria = 0

        ' Caches the latest PPA start year and the highest key. Both stay 0 when the PPA table is
        ' empty, because MAX then returns NULL.
        glbSQL = "SELECT MAX(dtInicioPPA) As AnoInicialPPA, MAX(cdChavePrimaria) As ChavePrimaria"
        glbSQL = glbSQL & " FROM PPA"

        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            locAnoInicialPPA = If(IsNull(glbSnapShot!AnoInicialPPA.Value), 0, glbSnapShot!AnoInicialPPA.Value)
            locChavePrimaria = If(IsNull(glbSnapShot!ChavePrimaria.Value), 0, glbSnapShot!ChavePrimaria.Value)
        End If

        glbSnapShot.Close()

        lblAno.Caption = ""
        lblPrevisto.Caption = "0,00"
        lblOrcado.Caption = "0,00"

        mskdtReferencia.Enabled = True

        ' With glfSequenciaDocumento at 0, the document fields are cleared too: the date is set to
        ' today, and the combo is re-enabled and unselected even if subCarregaTipoFundamento had
        ' locked it. Otherwise the document fields are kept and focus moves to the legal-basis
        ' number.
        If glfSequenciaDocumento = 0 Then

            mskdtReferencia.Text = Today

            mskdtReferencia.Enabled = True

            msknrFundamentoLegal.Clear()
            lbldsFundamentoLegal.Caption = ""

            msknrFundamentoLegal.Enabled = True
            cboIdFundamentoLegal.Enabled = True
            lblIdFundamentoLegal.Enabled = True

            cboIdFundamentoLegal.ListIndex = -1

            mskcdUG.Enabled = True
            mskcdUG.Clear()

            'Desabilita o botao GRAVA
            sbbButtonBar.ButtonEnabled("Grava") = False

            mskCdTipoDocto.Clear()
            mskCdTipoDocto.Enabled = True

            tabDocumentos = New typDocumentos(0) {}

            tgrDocumentos.Rows = 0
            tgrDocumentos.Visible = True
            tgrDocumentos.Rows = VB6ArrayMethods.UBound6(tabDocumentos, 1)
            tgrDocumentos.RowIndex = VB6ArrayMethods.UBound6(tabDocumentos, 1)
            tgrDocumentos.ColumnIndex = 1

            txtCaminhoDocumento.Text = ""

            supVoltaCampo(mskdtReferencia)
        Else
            supVoltaCampo(msknrFundamentoLegal)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Enables only the panel of the selected tab and disables the other two.
    ''' </summary>
    Private Sub SSTabSelecao_Click(ByRef PreviousTab As Short) Handles SSTabSelecao.Click
        Try
            ' Lets pending window messages run before the panels switch.
            VB6Methods.DoEvents6()

            Select Case SSTabSelecao.Tab
                Case 0 'seleciona a aba do Cadastro de Versao
                    SSPanPagina0.Enabled = True
                    SSPanPagina1.Enabled = False
                    fraDocumentos.Enabled = False
                Case 1 'seleciona a aba de lancamento de obras
                    SSPanPagina1.Enabled = True
                    SSPanPagina0.Enabled = False
                    fraDocumentos.Enabled = False
                Case 2
                    ' Going from tab 1 to the documents tab without a legal-basis number sends the
                    ' user back to tab 1.
                    If msknrFundamentoLegal.Text = "" And PreviousTab = 1 Then
                        SSTabSelecao.Tab = PreviousTab
                        Exit Sub
                    End If
                    fraDocumentos.Enabled = True
                    SSPanPagina0.Enabled = False
                    SSPanPagina1.Enabled = False
            End Select

        Catch ex As Exception
            ' Any exception is shown to the user as a translated error message.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Sub
        End Try

    End Sub

End Class
