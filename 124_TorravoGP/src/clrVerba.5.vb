' Drives the Verba form's code, description, formula, legal-act and tax-incidence fields through
' button-click lookups and field-exit validation. Each lookup loads shared globals such as glbSQL,
' glbParametro and the glbNomeTabela family, runs a consultation routine, then reads the choice
' back from glbItemSelect or supRetiraRetorno into the mask. Leave handlers check the typed code.
' They store the resolved ID either in the mask's Tag or in form-level fields (IDProcessoFGTS,
' IDProcessoCP, IDProcessoIRRF, IDSuspensaoCP), and put focus back on the field on its picTabs tab
' when the check fails. The suspension lookups and checks read the process ID that the matching
' process-number Leave handler left behind, so the process field has to be validated before its
' suspension field. Errors from every handler go to supTrataErro.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrVerba
    Inherits SUControlador

    'LOCAIS

    Private WithEvents locParametrosTCE As clsContainer

    'GLOBAIS
    '*****************************************************************************************************
    '* 13/04/2016 - T41664 31/Março/2016 - Alterações nos Eventos de Tabelas
    '*****************************************************************************************************

    Public WithEvents mskFormula As ISUMask
    Public WithEvents mskcdSuspensaoINSS As ISUMask
    Public WithEvents mskcdSuspensaoIRRF As ISUMask
    ''' <summary>
    ''' Tab index 0 holds the formula field, and index 4 holds the FGTS, IRRF and INSS incidence,
    ''' process and suspension fields passed to supVoltaCampoComSSTab.
    ''' </summary>
    Public WithEvents picTabs As ISUSSTab
    ''' <summary>
    ''' The four record-navigation buttons are compared against the active control in the Leave
    ''' handlers, so moving to another record does not trigger field validation.
    ''' </summary>
    Public WithEvents cmdProximoVerba As ISUCommandButton
    Public WithEvents cmdVerbaAnterior As ISUCommandButton
    Public WithEvents cmdPrimeiroVerba As ISUCommandButton
    Public WithEvents cmdUltimoVerba As ISUCommandButton
    Public WithEvents fraImpressao As ISUFrame
    Public WithEvents cmdAtoLegal As ISUCommandButton
    Public WithEvents txtdsVerba As ISUMask
    Public WithEvents lblFormula As ISULabel
    Public WithEvents cboClassificacao As ISUComboBox


    ''' <summary>
    ''' Opens the legal-act registration form as a modal for the current Verba, after checking that
    ''' a description is filled in and that the code exists in the Verba table.
    ''' </summary>
    Sub cmdAtoLegal_Click()

        On Error GoTo Trata_Erro

        Dim sSql As String
        sSql = ""

        ' With no description the click does nothing beyond sending focus back to the code field,
        ' if that field is enabled.
        If Not supCampoPreenchido(txtdsVerba) Then
            If mskcdVerba.Enabled Then
                supVoltaCampo(mskcdVerba)
            End If
            Exit Sub
        End If

        ' Both keys are cleared first, so a lookup that fails or finds nothing leaves them at 0
        ' instead of carrying over values from an earlier call.
        GlbCdMatriculaAtoL = 0
        GlbSqContratoAtoL = 0

        If Val(mskcdVerba.Text) > 0 And Trim$(txtdsVerba.Text) <> "" Then
            ' The code goes through Val and then CLng, so only a number is put into the query; a
            ' text of "12" gives "select * from Verba where cdverba =12".
            sSql = "select * from Verba where cdverba =" & CLng(Val(mskcdVerba.Text))
            If Not supCreateRecordset(sSql) Then
                Exit Sub
            End If
            ' glbSnapShot is the recordset filled by supCreateRecordset; zero rows means the code
            ' is not registered, and the form is not opened.
            If glbSnapShot.RecordCount = 0 Then
                Exit Sub
            End If
            ' The fixed value 5 and the typed code text become the keys the legal-act globals hold
            ' for this table.
            GlbCdMatriculaAtoL = 5
            glbChaveAtoL = mskcdVerba.Text
            'plmd-418-limpa o campo do tipo de movimento no ato legal
            GlbcdTipoMovimentoAto = 0
        Else
            ' When the code is 0 or the description is blank, this branch only moves focus, and
            ' execution still goes on to open the modal with both keys at 0.
            If mskcdVerba.Enabled Then
                supVoltaCampo(mskcdVerba)
            End If
        End If

        glbFrmMovimentoLegalIndividual = True 'movimento legal individual-26/03/09
        glbNmModulo = "VER1"
        glbItemSelect = "TB@Verba@@"

        ' limpa esta propriedade pois estamos processando tabela do GP
        GlbcdTipoMovimentoAto = 0
        GlbcdTipoEfetividade = 0    'RFC20120021 - 31/08/2012 -  criação da TAG Efetividade 

        Me.cmdAtoLegal.Enabled = False
        'PLMD:343-alteração para ela de Documento d eRegistro de Associação quando vier de alguma tabela
        glbDocumentoLegal.InModulo = "VE"
        glbDocumentoLegal.frmChamador = "frmVerba"
        Me.cmdAtoLegal.Enabled = True

        '.....................................................
        supInicializaFormModal(Of frmCadastraAtoLegal, clrCadastraAtoLegal)()
        '.....................................................

        supLePermissoesFuncao(sbbButtonBar.Menu)

        ' Show with vbModal blocks here until the legal-act form closes.
        GPForms.frmCadastraAtoLegal.Show(vbModal, Nothing)

        Exit Sub

' Any runtime error in the routine jumps here through the On Error GoTo set at the top.
Trata_Erro:

        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Undoes an edit in progress: it hides the print frame, sets the legal-act button back to the
    ''' saved locBtnAto state, enables Limpa, deactivates the tabs and restores focus and buttons.
    ''' </summary>
    Sub cmdCancela_Click()
        '* * * * * * * * * * * * * * * * * * * *
        '* PLMD:452 - implementacao inicial de
        '* Vigencia de Tabela - 31/08/2011
        '* * * * * * * * * * * * * * * * * * * *

        Try


            Me.fraImpressao.Visible = False
            Me.cmdAtoLegal.Enabled = locBtnAto
            sbbButtonBar.Buttons("Limpa").Enabled = True
            DesativaGuias((1))

            ' An empty code after cancel gets a fresh value from sequencia before focus is
            ' returned.
            If Me.mskcdVerba.Text = "" Then
                sequencia()
            End If

            ' Focus goes to the code when it is editable, otherwise to the description.
            If mskcdVerba.Enabled Then
                supVoltaCampo(mskcdVerba)
            Else
                supVoltaCampo(txtdsVerba)
            End If

            HabilitaBotoes()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Protected Sub Form_Initialize()
        Try
            ' Runs before the container is used on the next line, so the factory step comes ahead
            ' of the Insert and AddField calls.
            FactoryTriggerTCE_Initialize()
            locParametrosTCE.Insert()
            locParametrosTCE.AddField("CdVerba", enuContainerDataType.gpCDSANo)
            locParametrosTCE.AddField("Form_Height", enuContainerDataType.gpCDSANo)
            locParametrosTCE.AddField("tpNaturezaRubrica", enuContainerDataType.gpCDSANo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Sub Form_Paint()
        Try

            ' locPrimeira makes Limpa_form run only on the first paint; it is cleared right after,
            ' so later repaints do not wipe data the user has typed.
            If locPrimeira Then
                Limpa_form()
                locPrimeira = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the query for the codIncFGTS incidence list and opens the eSocial lookup; on a pick,
    ''' Tag and Text both come from supRetiraRetorno and Description from glbItemSelect.
    ''' </summary>
    Sub mskFGTS_ButtonClick()
        Try
            glbSQL = glfclseSocialRubrica.IncidenciaTributaria_MontaSql("codIncFGTS")
            ConsultaTabela_eSocial("Incidência Tributária", "")
            If glbItemSelect <> "" Then
                mskFGTS.Tag = supRetiraRetorno()
                mskFGTS.Text = supRetiraRetorno()
                mskFGTS.Description = glbItemSelect
            End If
            ' Focus returns to the field on tab 4 whether or not an item was chosen.
            supVoltaCampoComSSTab(picTabs, mskFGTS, 4)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the FGTS incidence code on exit. The code is required, it is resolved to an item
    ''' ID kept in Tag, and it decides whether the FGTS process fields are enabled.
    ''' </summary>
    Sub mskFGTS_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub
            ' Validation is skipped while the print frame is open.
            If fraImpressao.Visible Then Exit Sub

            If Not supValidaCampo(mskFGTS) Then Exit Sub

            ' Unlike IRRF, an empty FGTS incidence is rejected with a message and focus is put
            ' back.
            If mskFGTS.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbCritical)
                supVoltaCampoComSSTab(picTabs, mskFGTS, 4)
                Exit Sub
            End If

            ' A formatted text of "0" is looked up as "00", so typing 0 matches the two-digit
            ' code. Tag receives the item ID for codIncFGTS.
            mskFGTS.Tag = glfclseSocialValida.RetornaCampoItemID( _
                                    glfclseSocialValida.RetornaCampoID("codIncFGTS"), _
                                    If(Me.mskFGTS.FormattedText = "0", "00", Me.mskFGTS.FormattedText))
            ' An item ID of 0 means the code was not found in the codIncFGTS list.
            If CDbl(mskFGTS.Tag) = 0 Then
                supSMsgBox("Incidência tributária inválida.", vbCritical)
                supVoltaCampoComSSTab(picTabs, mskFGTS, 4)
                Exit Sub
            End If

            ' A code that exists can still be refused here when it is not among the values allowed
            ' to be typed in.
            If Not glfclseSocialRubrica.IncidenciaTributaria_ValidaValorInformado( _
                                                "codIncFGTS", Me.mskFGTS.FormattedText) Then
                supSMsgBox("Este código de incidência tributária não é permitido informar.", vbCritical)
                supVoltaCampoComSSTab(picTabs, mskFGTS, 4)
                Exit Sub
            End If

            Me.mskFGTS.Description = glfclseSocialValida.RetornaCampoitemDS(mskFGTS.Tag)

            ' IncidenciaTributaria_ExigeProcesso decides from the code whether a judicial process
            ' is needed, and RubricaHabilitaCamposFGTS enables or disables the process fields to
            ' match.
            Call RubricaHabilitaCamposFGTS(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso( _
                                                "codIncFGTS", Me.mskFGTS.FormattedText))

            ' When a process is needed, focus moves on to its number; otherwise any old process
            ' number is cleared.
            If mskNrProcessoFGTS.Enabled Then
                supVoltaCampoComSSTab(picTabs, mskNrProcessoFGTS, 4)
            Else
                mskNrProcessoFGTS.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the generic table lookup on Formula, with columns cdFormula and dsFormula read
    ''' through the company ODBC connection. The choice is put in the mask and its description in
    ''' lblFormula.
    ''' </summary>
    Sub mskFormula_ButtonClick()
        '*******************************************************
        '*
        '* Ver : 417 20/11/2009 Incluso tratamento de permissao para campos ( MSKFormula)
        '* Ver : 419 11/01/2010 padrao ENTERCELL na celula: Formula
        '*
        '*******************************************************
        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbTituloConsulta = "Fórmula"
            glbNomeTabela = "Formula"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbCampo = "[cdFormula][dsFormula]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFormula"
            ' glbSQL is emptied so an earlier query from another lookup is not reused by
            ' supConsultaTabela.
            glbSQL = ""

            supConsultaTabela("", Nothing)

            ' Focus is put on the formula field on tab 0 before the result is copied in.
            supVoltaCampoComSSTab(picTabs, mskFormula, 0)
            If glbItemSelect <> "" Then
                mskFormula.Text = glbItemSelect
                ' The label is refreshed from ProcuraFormula using the code just selected.
                lblFormula.Caption = ProcuraFormula(mskFormula.Text)
                SendKeys("TAB", False)
            End If

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the Verba lookup, filtered by the text of the selected classification, and loads the
    ''' chosen record through Leitura. The lookup is ignored while locProcessando is set.
    ''' </summary>
    Sub mskcdVerba_ButtonClick()
        Try
            If locProcessando Then Exit Sub

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            glbParametro = cboClassificacao.List(cboClassificacao.ListIndex)
            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerba)

            If glbItemSelect <> "" Then
                mskcdVerba.Text = glbItemSelect
                ' Leitura runs only after a selection, so a cancelled lookup leaves the current
                ' record untouched.
                Leitura()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the FGTS lookup, but for the codIncIRRF list.
    ''' </summary>
    Sub mskIRRF_ButtonClick()
        Try
            glbSQL = glfclseSocialRubrica.IncidenciaTributaria_MontaSql("codIncIRRF")
            ConsultaTabela_eSocial("Incidência Tributária", "")
            If glbItemSelect <> "" Then
                mskIRRF.Tag = supRetiraRetorno()
                mskIRRF.Text = supRetiraRetorno()
                mskIRRF.Description = glbItemSelect
            End If
            supVoltaCampoComSSTab(picTabs, mskIRRF, 4)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the IRRF incidence code on exit. Unlike FGTS, the field is optional, and a code
    ''' that passes decides whether the IRRF process fields are enabled.
    ''' </summary>
    Sub mskIRRF_Leave()
        Try
            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub
            If fraImpressao.Visible Then Exit Sub

            If Not supValidaCampo(mskIRRF) Then Exit Sub

            ' An empty IRRF incidence is accepted and clears Tag, so no stale item ID is left
            ' behind.
            If mskIRRF.Text = "" Then
                mskIRRF.Tag = ""
                Exit Sub
            End If

            ' Unlike the FGTS handler, "0" is not turned into "00" here; the formatted text is
            ' looked up exactly as typed.
            mskIRRF.Tag = glfclseSocialValida.RetornaCampoItemID( _
                                    glfclseSocialValida.RetornaCampoID("codIncIRRF"), _
                                    mskIRRF.FormattedText)
            ' An item ID of 0 means the code is not in the codIncIRRF list.
            If CDbl(mskIRRF.Tag) = 0 Then
                supSMsgBox("Incidência tributária inválida.", vbCritical)
                supVoltaCampoComSSTab(picTabs, mskIRRF, 4)
                Exit Sub
            End If

            If Not glfclseSocialRubrica.IncidenciaTributaria_ValidaValorInformado( _
                                                "codIncIRRF", Me.mskIRRF.FormattedText) Then
                supSMsgBox("Este código de incidência tributária não é permitido informar.", vbCritical)
                supVoltaCampoComSSTab(picTabs, mskIRRF, 4)
                Exit Sub
            End If

            Me.mskIRRF.Description = glfclseSocialValida.RetornaCampoitemDS(mskIRRF.Tag)

            ' Same enable rule as FGTS: the code decides through
            ' IncidenciaTributaria_ExigeProcesso whether IRRF process fields are used.
            Call RubricaHabilitaCamposIRRF(glfclseSocialRubrica.IncidenciaTributaria_ExigeProcesso( _
                                                "codIncIRRF", Me.mskIRRF.FormattedText))

            If mskNrProcessoIRRF.Enabled Then
                supVoltaCampoComSSTab(picTabs, mskNrProcessoIRRF, 4)
            Else
                ' With no process needed, both the process number and its suspension code are
                ' cleared, so neither is kept for a code that does not use them.
                mskNrProcessoIRRF.Clear()
                mskcdSuspensaoIRRF.Clear()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrProcessoFGTS_ButtonClick()
        Try
            glbParametro = "2" 'IDtpProcesso = JUDICIAL fixo
            glbParametro1 = "7" 'IDorigemProcesso = JUSTIÇA DO TRABALHO fixo
            ' The lookup is narrowed by the fixed process type and origin set just above in
            ' glbParametro and glbParametro1.
            ConsultaTabela_eSocial("ProcessoAdmJud Verba", "")

            If glbItemSelect <> "" Then
                mskNrProcessoFGTS.Text = glbItemSelect
            End If
            supVoltaCampoComSSTab(picTabs, mskNrProcessoFGTS, 4)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrProcessoFGTS_Leave()
        Try
            '* * * * * * * * * * * * * * * * * * * *
            '* GP - Verba
            '* PLMD:261 - implementacao inicial de Timer - 22/07/2008
            '* PLMD:277 tratamento de erros - 25/09/2008
            '* Ver 421 - 01/02/2010 Tratamento no MouseClick para validar sempre que clicar
            '*                      em outra guia ou outra aba
            '* Ver 426 - 08/06/2010 Dados Desconto Sindical 
            '*                     - Ajuste no código de processo judicial
            '*********************************************************************************
            '* Controle de Alterações - melhoria no processo judicial da tab IRRF e INSS - 05/09/2014
            '*********************************************************************************

            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            ' Moving to another record or having the print frame open skips validation.
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub
            If fraImpressao.Visible Then Exit Sub

            ' Reset first, so any early exit below leaves no process ID from an earlier entry.
            IDProcessoFGTS = 0

            If Not supValidaCampo(mskNrProcessoFGTS) Then Exit Sub
            ' The process number is required whenever this field is reached with focus.
            If Not supCampoPreenchidoTab(mskNrProcessoFGTS, picTabs, 4) Then Exit Sub

            ' Origin 7 matches the value used by the FGTS lookup button. A result of -1 means no
            ' process was found, and it is turned into 0 after the message.
            IDProcessoFGTS = ValidaProcesso(glfIDtpProcesso, Me.mskNrProcessoFGTS.Text, 7)

            If IDProcessoFGTS = -1 Then
                supSMsgBox("Processo judicial não cadastrado.", vbCritical)
                IDProcessoFGTS = 0
                supVoltaCampoComSSTab(picTabs, mskNrProcessoFGTS, 4)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrProcessoINSS_ButtonClick()
        Try
            ' Same lookup as FGTS, but with origin 1, which is also used by the INSS and IRRF
            ' checks.
            glbParametro = "2" 'IDtpProcesso = JUDICIAL fixo
            glbParametro1 = "1" 'IDorigemProcesso = EXTERNO ao contrato, fixo para melhorar a busca
            ConsultaTabela_eSocial("ProcessoAdmJud Verba", "")

            If glbItemSelect <> "" Then
                mskNrProcessoINSS.Text = glbItemSelect
            End If
            supVoltaCampoComSSTab(picTabs, mskNrProcessoINSS, 4)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskNrProcessoINSS_Leave()
        Try
            '* * * * * * * * * * * * * * * * * * * *
            '* GP - Verba
            '* PLMD:261 - implementacao inicial de Timer - 22/07/2008
            '* PLMD:277 tratamento de erros - 25/09/2008
            '* Ver 421 - 01/02/2010 Tratamento no MouseClick para validar sempre que clicar
            '*                      em outra guia ou outra aba
            '* Ver 426 - 08/06/2010 Dados Desconto Sindical - Ajuste no código de processo judicial
            '* - melhoria no processo judicial da tab IRRF e INSS - 05/09/2014
            '*********************************************************************************
            '* Controle de Alterações - estava marcando processo 'judicial' para qualquer
            '*  tipo de processo (adm ou jud), implementada a busca pela origem (para rotina de tabela
            '* também deve ser preciso incluir o filtro por origem) - 15/07/2019
            '*********************************************************************************

            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            ' Same skip rules as the other Leave handlers: navigation buttons and the open print
            ' frame.
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub
            If fraImpressao.Visible Then Exit Sub

            ' Cleared up front so the suspension lookup and check never see a process ID left from
            ' a previous value.
            IDProcessoCP = 0

            If Not supValidaCampo(mskNrProcessoINSS) Then Exit Sub
            If Not supCampoPreenchidoTab(mskNrProcessoINSS, picTabs, 4) Then Exit Sub

            ' Looked up with origin 1, the same value the INSS lookup button passes.
            IDProcessoCP = ValidaProcesso(glfIDtpProcesso, Me.mskNrProcessoINSS.Text, 1)

            If IDProcessoCP = -1 Then
                supSMsgBox("Processo judicial não cadastrado.", vbCritical)
                IDProcessoCP = 0
                ' An unknown process also clears the suspension ID, since a suspension only has
                ' meaning for a valid process.
                IDSuspensaoCP = 0
                supVoltaCampoComSSTab(picTabs, mskNrProcessoINSS, 4)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub mskcdSuspensaoINSS_ButtonClick()
        Try
            ' The lookup lists suspensions of the process stored by mskNrProcessoINSS_Leave, so
            ' that field must have been validated first.
            glbParametro = IDProcessoCP
            ConsultaTabela_eSocial("ProcessoAdmJudSuspensao", "")

            If glbItemSelect <> "" Then
                mskcdSuspensaoINSS.Text = supRetiraRetorno()
            End If
            supVoltaCampoComSSTab(picTabs, mskcdSuspensaoINSS, 4)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the INSS suspension code against the process found earlier and stores its ID in
    ''' IDSuspensaoCP. Unlike the process handlers, this one does not check whether the print frame
    ''' is visible.
    ''' </summary>
    Sub mskcdSuspensaoINSS_Leave()
        Try
            '* * * * * * * * * * * * * * * * * * * *
            '* GP - Verba
            '* PLMD:261 - implementacao inicial de Timer - 22/07/2008
            '* PLMD:277 tratamento de erros - 25/09/2008
            '* Ver 421 - 01/02/2010 Tratamento no MouseClick para validar sempre que clicar
            '*                      em outra guia ou outra aba
            '* Ver 426 - 08/06/2010 Dados Desconto Sindical 
            '*                     - Ajuste no código de processo judicial
            '*********************************************************************************
            '* Controle de Alterações melhoria na inclusão da suspensão da cp e da irrf - 05/09/2014
            '*********************************************************************************

            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub

            ' Reset first, so an empty or failed entry leaves 0 and not an earlier suspension ID.
            IDSuspensaoCP = 0

            If Me.mskcdSuspensaoINSS.Text <> "" Then
                ' The code is checked only among the suspensions of IDProcessoCP, and -1 means it
                ' does not belong to that process.
                IDSuspensaoCP = ValidaSuspensaoProcesso(IDProcessoCP, Me.mskcdSuspensaoINSS.Text)
                If IDSuspensaoCP = -1 Then
                    supSMsgBox("Código do Indicativo da Suspensão do processo judicial não cadastrado.", vbCritical)
                    IDSuspensaoCP = 0
                    supVoltaCampoComSSTab(picTabs, mskcdSuspensaoINSS, 4)
                    Exit Sub
                End If
            Else
                ' An empty suspension is allowed only while no process is set; with a process set,
                ' the field is treated as required.
                If IDProcessoCP <> 0 Then
                    If Not supValidaCampo(mskcdSuspensaoINSS) Then Exit Sub
                    supCampoPreenchidoTab(mskcdSuspensaoINSS, picTabs, 4)
                End If
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same process lookup as INSS, with type 2 and origin 1, filling the IRRF process number.
    ''' </summary>
    Sub mskNrProcessoIRRF_ButtonClick()
        Try
            glbParametro = "2" 'IDtpProcesso = JUDICIAL fixo
            glbParametro1 = "1" 'IDorigemProcesso = EXTERNO ao contrato, fixo para melhorar a busca
            ConsultaTabela_eSocial("ProcessoAdmJud Verba", "")

            If glbItemSelect <> "" Then
                mskNrProcessoIRRF.Text = glbItemSelect
            End If
            supVoltaCampoComSSTab(picTabs, mskNrProcessoIRRF, 4)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the IRRF process number the same way as INSS and keeps the ID in IDProcessoIRRF
    ''' for the IRRF suspension lookup.
    ''' </summary>
    Sub mskNrProcessoIRRF_Leave()
        Try
            '* * * * * * * * * * * * * * * * * * * *
            '* GP - Verba
            '* PLMD:261 - implementacao inicial de Timer - 22/07/2008
            '* PLMD:277 tratamento de erros - 25/09/2008
            '* Ver 421 - 01/02/2010 Tratamento no MouseClick para validar sempre que clicar
            '*                      em outra guia ou outra aba
            '* Ver 426 - 08/06/2010 Dados Desconto Sindical 
            '*                     - Ajuste no código de processo judicial
            '*********************************************************************************
            '* Controle de Alterações - melhoria no processo judicial da tab IRRF - 05/09/2014
            '*********************************************************************************

            If Me.Form.ActiveControl6 Is cmdProximoVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdVerbaAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdPrimeiroVerba Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdUltimoVerba Then Exit Sub
            If fraImpressao.Visible Then Exit Sub

            ' Reset first, so leaving early clears the IRRF process ID.
            IDProcessoIRRF = 0

            If Not supValidaCampo(mskNrProcessoIRRF) Then Exit Sub
            If Not supCampoPreenchidoTab(mskNrProcessoIRRF, picTabs, 4) Then Exit Sub

            ' Origin 1, matching the IRRF lookup button. A result of -1 means no process was
            ' found.
            IDProcessoIRRF = ValidaProcesso(glfIDtpProcesso, Me.mskNrProcessoIRRF.Text, 1)

            If IDProcessoIRRF = -1 Then
                supSMsgBox("Processo judicial não cadastrado.", vbCritical)
                ' Focus is sent back before both IDs are zeroed. The suspension ID is cleared
                ' along with the process ID, since it depends on it.
                supVoltaCampoComSSTab(picTabs, mskNrProcessoIRRF, 4)
                IDProcessoIRRF = 0
                IDSuspensaoIRRF = 0
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists suspensions of the process kept in IDProcessoIRRF, so the IRRF process number must
    ''' have been validated first.
    ''' </summary>
    Sub mskcdSuspensaoIRRF_ButtonClick()
        Try
            glbParametro = IDProcessoIRRF
            ConsultaTabela_eSocial("ProcessoAdmJudSuspensao", "")

            If glbItemSelect <> "" Then
                ' The suspension code is taken from supRetiraRetorno, not from glbItemSelect, just
                ' as in the INSS suspension lookup.
                mskcdSuspensaoIRRF.Text = supRetiraRetorno()
            End If
            supVoltaCampoComSSTab(picTabs, mskcdSuspensaoIRRF, 4)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
