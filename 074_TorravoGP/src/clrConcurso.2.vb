' Runs a form for registering concursos and their legal acts and digital files. Form_Load picks a
' trigger object for the company's state, fills the type combo, builds the cargo grid and a
' temporary table name, then resets the form through Limpa_form. The fields glfID_Concurso and
' glfID_Arquivo hold the form's state, and the handlers read them. The two legal-act buttons open
' frmCadastraAtoLegal only after ConcursoEmEdicao confirms the concurso row exists, passing their
' parameters through modGPLIB and modATOLEGAL globals that must be set before Show. The file
' buttons are shown or hidden from glfID_Arquivo by HabilitaDesabilitaVisualizarArquivo.
Partial Public Class clrConcurso
    Inherits SULibrary.SUControlador

    Public WithEvents txtCaminhoArquivoPublicacao As SUControls.ISUMask
    Public WithEvents lblTipo As SUControls.ISULabel
    Public WithEvents mskQtDias As SUControls.ISUMask
    Public WithEvents mskcdTipoDocumentoLegal As SUControls.ISUMask
    Public WithEvents mskcdTipoCargo As SUControls.ISUMask
    Public WithEvents mskcdEntidadeExterna As SUControls.ISUMask
    Public WithEvents txtCaminhoArquivoEspecial As SUControls.ISUMask
    Public WithEvents txtCaminhoArquivoLDO As SUControls.ISUMask
    Public WithEvents txtCaminhoArquivoLOA As SUControls.ISUMask
    Public WithEvents txtCaminhoArquivoPPA As SUControls.ISUMask
    Public WithEvents txtLeiEspecial As SUControls.ISUMask
    Public WithEvents txtLeiLDO As SUControls.ISUMask
    Public WithEvents txtLeiLOA As SUControls.ISUMask
    Public WithEvents txtLeiPPA As SUControls.ISUMask
    Public WithEvents cmdAtoLegal As SUControls.ISUCommandButton
    Public WithEvents btnAtoLegalProrrogacao As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdDownload As SUControls.ISUCommandButton
    Public WithEvents cmdExcluiArquivoDigital As SUControls.ISUCommandButton
    Public WithEvents cmdVisualizarArquivo As SUControls.ISUCommandButton

    ''' <summary>
    ''' Returns the form to its empty state. It clears each input and its Description, zeroes the id
    ''' fields so later handlers see no concurso or file, and empties the cargo lists and grid. It
    ''' also disables saving, deleting and the tab container, and has the trigger object clear its
    ''' own fields.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            cboTipo.Enabled = True
            lblTipo.Enabled = True
            mskConcurso.Enabled = True
            cboTipo.ListIndex = -1
            mskConcurso.Clear()
            mskLeiDecreto.Clear()
            mskDataPublicacao.Clear()
            mskLocalPublicacao.Clear()
            mskLocalPublicacao.Description = ""
            txtCaminhoArquivoPublicacao.Clear()
            mskDataHomologacao.Clear()
            mskDatavalidade.Clear()
            mskDataProrrogacao.Clear()
            mskQtDias.Clear()
            mskQtDias.Visible = False
            mskConcurso.Enabled = True
            mskcdTipoDocumentoLegal.Clear()
            mskcdTipoDocumentoLegal.Description = ""
            mskcdTipoCargo.Clear()
            mskcdTipoCargo.Description = ""
            mskcdEntidadeExterna.Clear()
            mskcdEntidadeExterna.Description = ""
            txtCaminhoArquivoEspecial.Clear()
            txtCaminhoArquivoLDO.Clear()
            txtCaminhoArquivoLOA.Clear()
            txtCaminhoArquivoPPA.Clear()
            txtLeiEspecial.Clear()
            txtLeiLDO.Clear()
            txtLeiLOA.Clear()
            txtLeiPPA.Clear()
            cmdAtoLegal.Enabled = False
            btnAtoLegalProrrogacao.Enabled = False
            glfID_Concurso = 0
            glfID_ConcursoExclui = 0
            ' The ids must be zero before HabilitaDesabilitaVisualizarArquivo runs below, since it
            ' reads glfID_Arquivo to hide the file buttons.
            glfID_Arquivo = 0
            concursoCargos.Clear()
            concursoCargosClone.Clear()
            trgCargo.Rows = 0
            trgCargo.Refresh(0)
            trgCargo.Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            ' locFactoryTriggerTCE must already exist here, which is why Form_Load runs
            ' Form_Initialize before calling Limpa_form.
            locFactoryTriggerTCE.LimparForm()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            modRotinasForms.TrocaTab(picTabs, 0)
            HabilitaDesabilitaVisualizarArquivo()
            picTabs.Enabled = False
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cboTipo_Click()
        Try
            ' Any index other than 0 shows the day-count field, including -1 when nothing is
            ' selected.
            If cboTipo.ListIndex = 0 Then
                mskQtDias.Visible = False
            Else
                mskQtDias.Visible = True
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the legal-act form in creation mode for the current concurso. It exits silently with
    ''' no type chosen, and with a warning when the concurso row is not saved. Otherwise it fills
    ''' the globals the modal form reads, with movement type 22 and the document fields reset. After
    ''' the form closes it reloads glfIdMovAtoLegalTab from the ID_MOV_ATO_LEGAL_TAB column.
    ''' </summary>
    Public Sub cmdAtoLegal_Click()
        Try
            If Not SULibrary.modSULIB.supCampoPreenchido(cboTipo) Then
                Exit Sub
            End If
            If ConcursoEmEdicao() Then
                Exit Sub
            End If
            modGPLIB.GlbCdMatriculaAtoL = 0
            modGPLIB.GlbSqContratoAtoL = 0
            ' ConcursoEmEdicao has already returned True for any id of 0 or below, so the Else
            ' branch is not reached from this path.
            If Val(glfID_Concurso) > 0 Then
                modGPLIB.GlbCdMatriculaAtoL = 11
                modGPLIB.glbChaveAtoL = CStr(glfID_Concurso)
            Else
                Exit Sub
            End If
            modATOLEGAL.glbDocumentoLegal.cdTipoDocumentoLegal = 0
            modATOLEGAL.glbDocumentoLegal.dtAnoDocumentoLegal = 0
            modATOLEGAL.glbDocumentoLegal.nrDocumentoLegal = ""
            modATOLEGAL.glbDocumentoLegal.sqMovimentoAto = 0
            modATOLEGAL.glbDocumentoLegal.frmChamador = "frmConcurso"
            modATOLEGAL.glbDocumentoLegal.BotaoChamador = "Criação"
            modATOLEGAL.glbFrmMovimentoLegalIndividual = True
            modATOLEGAL.glbNmModulo = "CAR1"
            ' Packs the temporary table name from Form_Load between "@" separators, e.g. TMP045230
            ' gives "TB@TMP045230@@".
            SULibrary.modSULIB.glbItemSelect = "TB@" & LocNomeTabela2 & "@" & "@"
            modGPLIB.GlbcdTipoMovimentoAto = 22
            modGPLIB.GlbcdTipoEfetividade = 0
            cmdAtoLegal.Enabled = False
            modATOLEGAL.glbDocumentoLegal.InModulo = "CONPUB"
            cmdAtoLegal.Enabled = True
            SULibrary.modSULIB.supLePermissoesFuncao(sbbButtonBar.Menu)
            ' Show with 1 displays the form modally, so the id lookup below runs only after the
            ' user closes it.
            CType(GPForms.frmCadastraAtoLegal, frmBase).Show(1, Nothing)
            glfIdMovAtoLegalTab = BuscarIdMovAtoLegal(glfID_Concurso, "ID_MOV_ATO_LEGAL_TAB")
            modRotinasForms.TrocaTab(picTabs, 0)
            SULibrary.modSULIB.supVoltaCampo(cmdAtoLegal)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True, after warning and moving focus to the document-type field, when the id is 0 or
    ''' less, the SELECT fails, or no CONC_CONCURSO row has that id. False means the row exists and
    ''' a legal act may be linked. The recordset is closed in Finally whichever branch returns.
    ''' </summary>
    Private Function ConcursoEmEdicao() As Boolean
        Dim rsConcurso As VBLibrary.DAORecordset = Nothing
        Try
            If glfID_Concurso > 0 Then
                ' SELECT TOP 1 1 returns at most one constant row, so only existence is tested,
                ' not any column value.
                If Not SULibrary.modSUSQL.supCreateRecordset(String.Format(vbCrLf & "SELECT TOP 1 1" & vbCrLf & "FROM CONC_CONCURSO " & vbCrLf & "WHERE ID = {0}", glfID_Concurso), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rsConcurso) Then
                    SULibrary.modSULIB.supSMsgBox("Termine a Gravação do Concurso.", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskcdTipoDocumentoLegal)
                    Return True
                End If
                If rsConcurso.EOF Then
                    SULibrary.modSULIB.supSMsgBox("Termine a Gravação do Concurso.", 48)
                    SULibrary.modSULIB.supVoltaCampo(mskcdTipoDocumentoLegal)
                    Return True
                End If
            Else
                SULibrary.modSULIB.supSMsgBox("Termine a Gravação do Concurso.", 48)
                SULibrary.modSULIB.supVoltaCampo(mskcdTipoDocumentoLegal)
                Return True
            End If
            Return False
        Finally
            rsConcurso.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as cmdAtoLegal_Click but tags the call "Prorrogação" with movement
    ''' type 32. It stores the result from ID_MOV_ATO_LEGAL_PRORROGACAO in
    ''' glfIdMovAtoLegalProrrogacao, so the two buttons keep separate legal-act links for one
    ''' concurso.
    ''' </summary>
    Public Sub btnAtoLegalProrrogacao_Click()
        Try
            If Not SULibrary.modSULIB.supCampoPreenchido(cboTipo) Then
                Exit Sub
            End If
            If ConcursoEmEdicao() Then
                Exit Sub
            End If
            modGPLIB.GlbCdMatriculaAtoL = 0
            modGPLIB.GlbSqContratoAtoL = 0
            If glfID_Concurso > 0 Then
                modGPLIB.GlbCdMatriculaAtoL = 11
                modGPLIB.glbChaveAtoL = CStr(glfID_Concurso)
            Else
                Exit Sub
            End If
            modATOLEGAL.glbDocumentoLegal.cdTipoDocumentoLegal = 0
            modATOLEGAL.glbDocumentoLegal.dtAnoDocumentoLegal = 0
            modATOLEGAL.glbDocumentoLegal.nrDocumentoLegal = ""
            modATOLEGAL.glbDocumentoLegal.sqMovimentoAto = 0
            modATOLEGAL.glbDocumentoLegal.frmChamador = "frmConcurso"
            modATOLEGAL.glbDocumentoLegal.BotaoChamador = "Prorrogação"
            modATOLEGAL.glbFrmMovimentoLegalIndividual = True
            modATOLEGAL.glbNmModulo = "CAR1"
            SULibrary.modSULIB.glbItemSelect = "TB@" & LocNomeTabela2 & "@" & "@"
            modGPLIB.GlbcdTipoMovimentoAto = 32
            modGPLIB.GlbcdTipoEfetividade = 0
            btnAtoLegalProrrogacao.Enabled = False
            modATOLEGAL.glbDocumentoLegal.InModulo = "CONPUB"
            btnAtoLegalProrrogacao.Enabled = True
            SULibrary.modSULIB.supLePermissoesFuncao(sbbButtonBar.Menu)
            CType(GPForms.frmCadastraAtoLegal, frmBase).Show(1, Nothing)
            glfIdMovAtoLegalProrrogacao = BuscarIdMovAtoLegal(glfID_Concurso, "ID_MOV_ATO_LEGAL_PRORROGACAO")
            modRotinasForms.TrocaTab(picTabs, 0)
            SULibrary.modSULIB.supVoltaCampo(btnAtoLegalProrrogacao)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdDownload_Click()
        Dim caminhoArquivo As String = ""
        Try
            ' ArquivoDownload returns the saved path; an empty string means nothing was saved, and
            ' no message is shown.
            caminhoArquivo = New clsArquivoBLL().ArquivoDownload(glfID_Arquivo)
            If caminhoArquivo <> "" Then
                SULibrary.modSULIB.supSMsgBox("Arquivo salvo " & caminhoArquivo, 64)
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the stored file and unlinks it from the concurso in one transaction. If either the
    ''' deletion or the UPDATE fails, supRollback undoes both and the form keeps its file id. Local
    ''' state and buttons are reset only after the commit, and with glfID_Arquivo at 0 nothing is
    ''' changed after the question.
    ''' </summary>
    Public Sub cmdExcluiArquivoDigital_Click()
        Try
            ' A result of 7 from the confirmation exits before any transaction is opened.
            If SULibrary.modSULIB.supFMsgBox("Confirma a exclusão do arquivo digital " & txtCaminhoArquivoPublicacao.Text & " vinculado ao concurso?", 4, 0) = 7 Then
                Exit Sub
            End If
            If glfID_Arquivo > 0 Then
                SULibrary.modSUSQL.supBeginTrans()
                Dim arquivoBLL As New clsArquivoBLL()
                If Not arquivoBLL.ExcluiArquivoPorID(glfID_Arquivo) Then
                    If arquivoBLL.TemErro() Then
                        SULibrary.modSULIB.supSMsgBox(arquivoBLL.ObtemErro(), 48)
                    End If
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
                ' Finds the row by type and number rather than by glfID_Concurso. The combo index
                ' (0 or 1) is written as cdTipoConcurso, and single quotes in the number are
                ' doubled, e.g. A'1 becomes 'A''1'.
                If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("UPDATE CONC_CONCURSO " & vbCrLf & "                              SET ID_ARQUIVO = 0, dsCaminhoDocumentoDigital = ''" & vbCrLf & "                            WHERE cdTipoConcurso = {0}" & vbCrLf & "                              AND cdNroAno       = {1}", cboTipo.ListIndex, "'" & Replace(mskConcurso.Text, "'", "''") & "'"), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma) Then
                    SULibrary.modSUSQL.supRollback()
                    Exit Sub
                End If
                SULibrary.modSUSQL.supCommitTrans()
                glfID_Arquivo = 0
                txtCaminhoArquivoPublicacao.Clear()
                HabilitaDesabilitaVisualizarArquivo()
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With a linked file (id above 0), it shows the view, delete and download buttons and locks
    ''' the path field so the path cannot be edited while a file is stored. With none, it hides the
    ''' buttons and unlocks the path.
    ''' </summary>
    Private Sub HabilitaDesabilitaVisualizarArquivo()
        If glfID_Arquivo > 0 Then
            cmdVisualizarArquivo.Visible = True
            cmdExcluiArquivoDigital.Visible = True
            cmdDownload.Visible = True
            txtCaminhoArquivoPublicacao.Enabled = False
            Exit Sub
        End If
        cmdVisualizarArquivo.Visible = False
        cmdExcluiArquivoDigital.Visible = False
        cmdDownload.Visible = False
        txtCaminhoArquivoPublicacao.Enabled = True
    End Sub

    Public Sub cmdVisualizarArquivo_Click()
        Try
            If glfID_Arquivo = 0 Then
                Exit Sub
            End If
            Dim arquivoBLL As New clsArquivoBLL()
            arquivoBLL.Obtem(CInt(glfID_Arquivo))
            ' The file is opened under a name made of the user code, the Timer value in six digits
            ' and the stored file name. For example, user 7 at Timer 45230 gives "7045230"
            ' followed by NM_ARQUIVO.
            arquivoBLL.ArquivoVisualiza(CType(CObj(Form), VBLibrary.VB6Form), glfID_Arquivo, CStr(CInt(SULibrary.modSULIB.glbCdUsuario)) & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0) & arquivoBLL.NM_ARQUIVO)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the trigger object, then adds a row to locParametrosTCE and declares integer fields
    ''' ID_CONCURSO and ID_CONCURSO_EXCLUI on it. Form_Load runs this first because its later steps
    ''' use the trigger object.
    ''' </summary>
    Protected Sub Form_Initialize()
        Try
            FactoryTriggerTCE_Initialize()
            locParametrosTCE.Insert()
            locParametrosTCE.AddField("ID_CONCURSO", SULibrary.enuContainerDataType.Inteiro)
            locParametrosTCE.AddField("ID_CONCURSO_EXCLUI", SULibrary.enuContainerDataType.Inteiro)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub FactoryTriggerTCE_Initialize()
        Try
            Dim siglaUF As String = modGPLIB.RetornaSiglaUFEmpresa()
            ' "ES" and "SC" each get their own trigger class; any other state abbreviation gets
            ' the base TriggerTCE.
            If siglaUF = "ES" Then
                locFactoryTriggerTCE = New clsTriggerTCEESConcurso()
            ElseIf siglaUF = "SC" Then
                locFactoryTriggerTCE = New clsTriggerFENRETECConcurso()
            Else
                locFactoryTriggerTCE = New TriggerTCE()
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the trigger object is created and given the form, the grid columns and
    ''' temporary table name are built, and only then does Limpa_form run, relying on all of these.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Form_Initialize()
            GetSystemMetrics(0)
            modGPLIB.ajustaPropriedadesPadrao(CType(CObj(Form), VBLibrary.VB6Form))
            Dim difLargura As Integer, difAltura As Integer
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                ' Measures the margin around picTabs before maximizing so the tabs can be
                ' stretched keeping the same margins. For example, form width 12000 with picTabs
                ' at Left 120 and width 11700 gives 120 + 180 = 300.
                difLargura = CInt(CObj(picTabs).Left + (CObj(Form).Width - (CObj(picTabs).Left + CObj(picTabs).Width)))
                difAltura = CInt(CObj(picTabs).Top + (CObj(Form).Height - (CObj(picTabs).Top + CObj(picTabs).Height)))
                modRotinasForms.MaximizaForm(CType(CObj(Form), VBLibrary.VB6Form))
                CObj(picTabs).Width = CObj(Form).Width - difLargura
                CObj(picTabs).Height = CObj(Form).Height - difAltura
            End If
            ' Index 0 is "Concurso Público" and 1 "Processo Seletivo". That index is what
            ' cboTipo_Click tests and what the file-unlinking UPDATE stores as cdTipoConcurso.
            cboTipo.AddItem("Concurso Público", -1)
            cboTipo.AddItem("Processo Seletivo", -1)
            cboTipo.ListIndex = 0
            cmdAtoLegal.Enabled = False
            btnAtoLegalProrrogacao.Enabled = False
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                modComum.glbhWnd = CInt(CObj(Form).hWnd)
            End If
            locFactoryTriggerTCE.Init(CType(CObj(Form), VBLibrary.VB6Form))
            CriarColunasGridCargoFuncoes()
            ' "TMP" plus the Timer value as six digits, e.g. 45230 gives TMP045230; the legal-act
            ' buttons pass it through glbItemSelect.
            LocNomeTabela2 = "TMP" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0)
            Limpa_form()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the trigger object a "CriarColunaGrid" event carrying the grid's last column,
    ''' trgCargo.Column(trgCargo.Columns). It must run right after a column is added, or another
    ''' column would be reported.
    ''' </summary>
    Private Sub InformarColunaAdicionada()
        Dim evento As New SULibrary.clsContainer()
        evento.Insert()
        evento.Fields("Evento").AsString = "CriarColunaGrid"
        evento.Fields("colunaAdicionada").AsObject = trgCargo.Column(trgCargo.Columns)
        locFactoryTriggerTCE.Evento(evento)
    End Sub
End Class
