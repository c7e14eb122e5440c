' Handles the screen events of a selection form. Check boxes show or hide grid frames, and command
' buttons switch picTabs pages according to flags in dadosSelecaoFuncionario. Date, filter and
' level buttons open lookups that share state through glb* globals: each handler fills the query
' globals, calls supConsultaTabela or the modal calendar, then reads the choice back from
' glbItemSelect or glbdtCalendario. Form.Tag holds "##PRIMEIRAVEZ" until Form_Paint selects the
' first visible tab and clears it, and the check-box handlers move focus only after that.
' consultaNivel does the level lookups for every level button, and a change of level 0 resets the
' lotação grid.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN.MousePointerConstants

Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Declared WithEvents so that the grids, buttons, tab control, mask and frame can raise events
    ''' into this controller; the handlers below refresh, switch or focus them.
    ''' </summary>
    Public WithEvents trgGrupoCargo As SUControls.ISUGrid
    Public WithEvents trgVinculo As SUControls.ISUGrid
    Public WithEvents cmd_C As SUControls.ISUCommandButton
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents mskcdOrganograma As SUControls.ISUMask
    Public WithEvents cmd_F As SUControls.ISUCommandButton
    Public WithEvents cmd_Q As SUControls.ISUCommandButton
    Public WithEvents fraCampoBaseDadosGerador As SUControls.ISUFrame


    ''' <summary>
    ''' A value of 0 hides the frame and returns before the grid refresh. A value of 1 shows the
    ''' frame, repaints trgGrupoCargo and, after the first paint, moves focus to it. Any other value
    ''' leaves the frame as it is but still refreshes the grid.
    ''' </summary>
    Public Sub chkGrupoCargo_click()
        Try
            Call DoEvents6()
            If chkGrupoCargo.Value = 0 Then
                fraGrupoCargo.Visible = False
                Exit Sub
            ElseIf chkGrupoCargo.Value = 1 Then
                fraGrupoCargo.Visible = True
            End If
            trgGrupoCargo.Refresh(0)

            ' The tag still holds the first-time marker until Form_Paint clears it, so a click
            ' raised while the form is being set up does not pull focus into the grid.
            If Form.Tag <> "##PRIMEIRAVEZ" Then
                Call supVoltaCampo(trgGrupoCargo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as chkGrupoCargo_click, applied to fraVinculo and trgVinculo.
    ''' </summary>
    Public Sub chkVinculo_Click()
        Try

            Call DoEvents6()
            If chkVinculo.Value = 0 Then
                fraVinculo.Visible = False
                Exit Sub
            ElseIf chkVinculo.Value = 1 Then
                fraVinculo.Visible = True
            End If
            trgVinculo.Refresh(0)

            ' Focus moves only once Form_Paint has cleared the first-time marker from the tag.
            If Form.Tag <> "##PRIMEIRAVEZ" Then
                Call supVoltaCampo(trgVinculo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only when cmd_C is itself the active control and inEscondeGuiaClassificacao is False.
    ''' Tab 2 is selected only if it is visible, so a hidden page is never brought forward.
    ''' </summary>
    Public Sub cmd_C_Click()

        If Form.ActiveControl6 Is cmd_C And dadosSelecaoFuncionario.inEscondeGuiaClassificacao = False Then
            If picTabs.TabVisible(2) Then TrocaTab(picTabs, 2)
        End If

    End Sub

    ''' <summary>
    ''' When inMostraAsOutrasTelas is "N" and the organogram mask is enabled, entering this button
    ''' sends the user back to tab 0 and the organogram field. This keeps focus from leaving that
    ''' page through this button.
    ''' </summary>
    Public Sub cmd_C_Enter()

        If dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" And mskcdOrganograma.Enabled = True Then
            If picTabs.TabVisible(0) Then
                TrocaTab(picTabs, 0)
                Call supVoltaCampo(mskcdOrganograma)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Uses the opposite test from cmd_C_Enter: tab 3 is offered only when inMostraAsOutrasTelas is
    ''' not "N" and the filter guide is not hidden.
    ''' </summary>
    Public Sub cmd_F_Click()

        If Form.ActiveControl6 Is cmd_F And dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value <> "N" Then
            If dadosSelecaoFuncionario.inEscondeGuiaFiltro = False Then
                If picTabs.TabVisible(3) Then TrocaTab(picTabs, 3)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Switches to tab 1 only when cmd_Q has focus, inEscondeGuiaQuebra is False and the tab is
    ''' visible.
    ''' </summary>
    Public Sub cmd_Q_click()

        If Form.ActiveControl6 Is cmd_Q And dadosSelecaoFuncionario.inEscondeGuiaQuebra = False Then
            If picTabs.TabVisible(1) Then TrocaTab(picTabs, 1)
        End If

    End Sub

    ''' <summary>
    ''' Unlike cmd_C_Enter, this returns focus to mskcdOrganograma without switching the tab.
    ''' </summary>
    Public Sub cmd_Q_Enter()

        If dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N" AndAlso mskcdOrganograma.Enabled = True Then
            Call supVoltaCampo(mskcdOrganograma)
        End If

    End Sub

    ''' <summary>
    ''' Has no active-control check. When the selection guide is shown and tab 0 is visible, it
    ''' selects tab 0 and puts focus on the start date.
    ''' </summary>
    Public Sub cmd_S_Click()

        If dadosSelecaoFuncionario.inEscondeGuiaSelecao = False Then
            If picTabs.TabVisible(0) Then
                TrocaTab(picTabs, 0)
                Call supVoltaCampo(mskDtDe)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closes the field frame and returns focus to the condition grid; nmPesquisaCampo_ButtonClick
    ''' does the same two steps.
    ''' </summary>
    Public Sub cmdHide_Click()
        Try
            'UPGRADE_WARNING: Form property clrSeleciona.fraCampoBaseDadosGerador3 has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            fraCampoBaseDadosGerador.Visible = False
            Call supVoltaCampo(trgCondicao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On each activation, when inBloqueiaOrganogramaQuebra is set, a level 0 code is typed and
    ''' optLotacao is chosen, the label is reloaded from ICNiveisCB7. This is the same description
    ''' lookup that consultaNivel uses in that case.
    ''' </summary>
    Public Sub Form_Activate()
        Try

            If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And mskCdNivel0.Text <> "" And optLotacao.Value = True Then
                lblNivel0.Caption = BuscaDescricao("ICNiveisCB7", mskCdNivel0.Text, "cdNivel", "dsNivel", "")
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs its body only on the first paint, because the tag is cleared right after the first
    ''' visible tab is selected. From then on the check-box handlers are allowed to move focus.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If Form.Tag = "##PRIMEIRAVEZ" Then
                Call SelectFirstVisibleTab()
                Form.Tag = ""
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Works only in the desktop environment. It scans tab indexes 0 to Tabs-1 and stops at the
    ''' first visible tab: with tabs 0 and 1 hidden and tab 2 visible, it calls TrocaTab(picTabs,
    ''' 2). If no tab is visible, nothing is switched. Tabs is read late-bound through CObj.
    ''' </summary>
    Private Sub SelectFirstVisibleTab()
        If supAmbienteDesktop() Then
            Dim ix As Short
            For ix = 0 To CObj(picTabs).Tabs - 1 Step 1
                If picTabs.TabVisible(ix) Then
                    TrocaTab(picTabs, ix)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Resets the state this form set while open: inHabilitaDadosAlterados, the locHistorico
    ''' reference and the global glbPreencheNrNivel. Cancel is not changed, so the unload goes
    ''' ahead.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try
            dadosSelecaoFuncionario.inHabilitaDadosAlterados = False

            locHistorico = Nothing
            glbPreencheNrNivel = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub nmPesquisaCampo_ButtonClick()
        Try
            'UPGRADE_WARNING: Form property clrSeleciona.fraCampoBaseDadosGerador3 has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            fraCampoBaseDadosGerador.Visible = False
            Call supVoltaCampo(trgCondicao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A date that fails validation keeps focus in the field and the calendar is not opened.
    ''' </summary>
    Public Sub mskDtDe_ButtonClick()

        Try

            If supValidaData(mskDtDe, Nothing) = False Then
                Call supVoltaCampo(mskDtDe)
                Exit Sub
            End If

            ' The calendar form reads its starting date from glbdtCalendario and writes the picked
            ' date back there. Show(1, ...) opens it modally, so the value is read only after the
            ' calendar closes.
            glbdtCalendario = mskDtDe.Text

            Call GPForms.frmCalendario.Show(1, Nothing)

            ' If the global no longer holds a date, the fields are left unchanged and focus
            ' returns to the start date.
            If IsDate(glbdtCalendario) Then
                mskDtDe.Text = CDate(glbdtCalendario)
                ' With inMostraDataDeAte "N" the period is a single day. Otherwise the end is one
                ' month later minus one day: 15/01 gives 15/02 and then 14/02, and 31/01/2024
                ' gives 29/02/2024 and then 28/02/2024.
                If dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" Then
                    mskdtAte.Text = mskDtDe.Text
                Else
                    mskdtAte.Text = DateAdd("d", -1, DateAdd("m", 1, mskDtDe.Text))
                End If

            Else : Call supVoltaCampo(mskDtDe)
                Exit Sub
            End If

            ' Sending a TAB key moves focus on as if the user had tabbed out, so the next field's
            ' entry handling runs.
            Call SendKeys("{TAB}", False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' Same calendar round trip as mskDtDe_ButtonClick, but it sets only the end date and never
    ''' changes the start date.
    ''' </summary>
    Public Sub mskDtAte_ButtonClick()
        Try

            If supValidaData(mskdtAte, Nothing) = False Then
                Call supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            glbdtCalendario = mskdtAte.Text

            Call GPForms.frmCalendario.Show(1, Nothing)

            If IsDate(glbdtCalendario) Then
                mskdtAte.Text = CDate(glbdtCalendario)
            Else : Call supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            Call SendKeys("{TAB}", False)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try


    End Sub
    ''' <summary>
    ''' supConsultaTabela reads its settings from these globals, so every one must be set before the
    ''' call: the Filtro table, the displayed columns, their widths (10 and 35) and cdFiltro as the
    ''' returned column. glbSQL is emptied, so no custom query from an earlier lookup is carried
    ''' over.
    ''' </summary>
    Public Sub mskcdFiltro_ButtonClick()
        Try
            Call DoEvents6()
            glbNomeDatabase = ""
            'UPGRADE_WARNING: Couldn't resolve default property of object GLOBALDATABASEODBC.connect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Filtro"
            glbNomeTabela = "Filtro"
            glbCampo = "[cdFiltro] [dsFiltro]"
            glbTamanhoColunas = "10 35"
            glbNomeColunas = "[Código] [Filtro]"
            glbRetorno = "cdFiltro"
            glbSQL = ""

            Call supConsultaTabela("", Nothing)
            ' The parameter globals are set back to "0" after the lookup, so values left here do
            ' not reach the next lookup.
            glbParametro = "0"
            glbParametro1 = "0"
            Call supVoltaCampo(mskcdFiltro)

            ' An empty glbItemSelect means nothing was chosen. After copying a code, the global is
            ' set to Null6 so a later lookup cannot reuse the old choice.
            If glbItemSelect <> "" Then
                mskcdFiltro.Text = glbItemSelect
                glbItemSelect = Null6
                Call SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 1 when permissaonegada has a row for the user, option and permission type. Otherwise
    ''' it returns 2 when permissaogravacaoexclusao has a matching row with InGravacaoNegada = 'S',
    ''' and otherwise 0. If the first query fails, it returns 0 without running the second query.
    ''' </summary>
    Private Function funHabilitaFiltro(ByVal PCdUsuario As Short, ByVal PChOpcao As String, ByVal PtpPermissao As Short) As Short
        Dim funretorno As Short

        funretorno = 0

        ' Single quotes in PChOpcao are doubled so the value stays one SQL literal, for example
        ' O'X becomes 'O''X'. The numeric arguments are joined in as they are.
        If supConsultaSQL("select * from permissaonegada" & " where CdUsuario =" & PCdUsuario & " and ChOpcao ='" & Replace(PChOpcao, "'", "''") & "'" & " and tpPermissao =" & PtpPermissao, 0, glbDataBaseODBC, glbSnapShot) Then
            If Not glbSnapShot.EOF Then
                funretorno = 1
            End If
            ' glbSnapShot is a shared global, so it is closed before it is reused for the second
            ' query.
            glbSnapShot.Close()

            If funretorno <> 1 Then
                If supConsultaSQL("select * from permissaogravacaoexclusao" & " where CdUsuario =" & PCdUsuario & " and ChOpcao ='" & Replace(PChOpcao, "'", "''") & "'" & " and tpPermissao =" & PtpPermissao & " and InGravacaoNegada = 'S'", 0, glbDataBaseODBC, glbSnapShot) Then
                    If Not glbSnapShot.EOF Then
                        funretorno = 2
                    End If
                    glbSnapShot.Close()
                End If
            End If
        End If

        Return funretorno
    End Function

    ''' <summary>
    ''' Each level button and mask button only fixes the level index (0, 1 or 2) and hands the work
    ''' to consultaNivel.
    ''' </summary>
    Public Sub cmdConsultaNivel0_Click()
        Dim Index As Short = 0

        Call consultaNivel(Index)
    End Sub

    Private Sub cmdConsultaNivel1_Click()
        Dim Index As Short = 1

        Call consultaNivel(Index)
    End Sub

    Private Sub cmdConsultaNivel2_Click()
        Dim Index As Short = 2

        Call consultaNivel(Index)
    End Sub

    Public Sub mskCdNivel1_ButtonClick()
        Dim Index As Short = 1

        Call consultaNivel(Index)
    End Sub

    Public Sub mskCdNivel2_ButtonClick()
        Dim Index As Short = 2

        Call consultaNivel(Index)
    End Sub

    ''' <summary>
    ''' Needs an organogram code first. It then picks one of three sources. If
    ''' inBloqueiaOrganogramaQuebra is set and either optLotacao is chosen or the index is above 0,
    ''' it uses ICNiveisCB7. If the block is off and inMostraOrganogramaContabil is nonzero, it uses
    ''' ICNiveisCB7 again. Otherwise it uses Nivel for the organogram, or IndicadorFuncional for
    ''' level 0 without optLotacao. Index is passed ByRef but is never changed.
    ''' </summary>
    Private Sub consultaNivel(ByRef Index As Short)
        Try

            If mskcdOrganograma.Text = "" Then
                Call supSMsgBox("Informe o código do organograma.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' Saves level 0 before the lookup so that a later change can be detected. For indexes
            ' 1 and 2 the earlier saved value is kept. Val turns empty or non-numeric text into 0.
            If Index = 0 Then
                LocNivelAnt = CShort(Val(mskCdNivel0.Text))
            End If

            If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And (optLotacao.Value = True Or Index > 0) Then
                glbTituloConsulta = "Nível"
                glbNomeTabela = "ICNiveisCB7"
                glbCampo = "[cdNivel][dsNivel]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel"

                glbSQL = "Select * from ICNiveisCB7"

                If dadosSelecaoFuncionario.inMostraOrganogramaContabil <> 0 Then
                    ' When funOrganogramaporLocalContabil returns True for the organogram, the
                    ' list is limited to levels 7 and below.
                    If funOrganogramaporLocalContabil(mskcdOrganograma.Text) Then
                        glbSQL = glbSQL & " where cdNivel <= 7"
                    End If

                End If

                glbNomeDatabase = ""

                'UPGRADE_WARNING: Couldn't resolve default property of object GLOBALDATABASEODBC.connect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbConnect = glbDatabaseEmpresaODBC.Connect
                ' The lookup uses the globals set above and leaves the chosen code in
                ' glbItemSelect, or an empty string if none was chosen.
                Call supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    If Index = 0 Then
                        mskCdNivel0.Text = glbItemSelect
                        lblNivel0.Caption = BuscaDescricao("ICNiveisCB7", mskCdNivel0.Text, "cdNivel", "dsNivel", "")
                    ElseIf Index = 1 Then
                        mskCdNivel1.Text = glbItemSelect
                        mskCdNivel1.Description = BuscaDescricao("ICNiveisCB7", mskCdNivel1.Text, "cdNivel", "dsNivel", "")
                    ElseIf Index = 2 Then
                        mskCdNivel2.Text = glbItemSelect
                        mskCdNivel2.Description = BuscaDescricao("ICNiveisCB7", mskCdNivel2.Text, "cdNivel", "dsNivel", "")
                    End If

                    ' In this branch the test runs for every index. If the saved level was 3 and
                    ' the level 0 field now holds "5", then 5 <> 3, so the lotação data is
                    ' cleared: the array is cut down to one element, the grid is emptied and one
                    ' new line is added.
                    If LocNivelAnt <> Val(mskCdNivel0.Text) Then
                        ReDim locMatrizLotacao(0)
                        trgLotacao.Rows = 0
                        Call IncluiNovaLinha()
                        trgLotacao.Refresh(0)
                    End If

                    If Index = 0 Then
                        Call supVoltaCampo(mskCdNivel0)
                    ElseIf Index = 1 Then
                        Call supVoltaCampo(mskCdNivel1)
                    ElseIf Index = 2 Then
                        Call supVoltaCampo(mskCdNivel2)
                    End If
                Else
                    If Index = 0 Then
                        Call supVoltaCampo(mskCdNivel0)
                    ElseIf Index = 1 Then
                        Call supVoltaCampo(mskCdNivel1)
                    ElseIf Index = 2 Then
                        Call supVoltaCampo(mskCdNivel2)
                    End If
                    'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' After a selection, an empty level 0 field returns focus to that field for any
                ' index. Every exit path sets the pointer back to default.
                If Index = 0 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If

                ElseIf Index = 1 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                ElseIf Index = 2 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                End If
                'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Screen6.MousePointer = vbDefault


            ElseIf Not dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra And dadosSelecaoFuncionario.inMostraOrganogramaContabil <> 0 Then
                glbTituloConsulta = "Nível"
                glbNomeTabela = "ICNiveisCB7"
                glbCampo = "[cdNivel][dsNivel]"
                glbNomeColunas = "[Código] [Descrição]"
                glbRetorno = "cdNivel"

                glbSQL = "Select * from ICNiveisCB7"

                ' This test is always true here, because this branch is entered only when
                ' inMostraOrganogramaContabil is nonzero.
                If dadosSelecaoFuncionario.inMostraOrganogramaContabil <> 0 Then
                    If funOrganogramaporLocalContabil(mskcdOrganograma.Text) Then
                        glbSQL = glbSQL & " where cdNivel <= 7"
                    End If

                End If

                glbNomeDatabase = ""

                'UPGRADE_WARNING: Couldn't resolve default property of object GLOBALDATABASEODBC.connect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                glbConnect = glbDatabaseEmpresaODBC.Connect
                Call supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then
                    If Index = 0 Then
                        mskCdNivel0.Text = glbItemSelect
                        lblNivel0.Caption = BuscaDescricao("ICNiveisCB7", mskCdNivel0.Text, "cdNivel", "dsNivel", "")
                    ElseIf Index = 1 Then
                        mskCdNivel1.Text = glbItemSelect
                        mskCdNivel1.Description = BuscaDescricao("ICNiveisCB7", mskCdNivel1.Text, "cdNivel", "dsNivel", "")
                    ElseIf Index = 2 Then
                        mskCdNivel2.Text = glbItemSelect
                        mskCdNivel2.Description = BuscaDescricao("ICNiveisCB7", mskCdNivel2.Text, "cdNivel", "dsNivel", "")
                    End If

                    ' Unlike the first branch, this one resets the lotação grid on every
                    ' selection, even when level 0 has not changed.
                    ReDim locMatrizLotacao(0)
                    trgLotacao.Rows = 0
                    Call IncluiNovaLinha()
                    trgLotacao.Refresh(0)

                    If Index = 0 Then
                        Call supVoltaCampo(mskCdNivel0)
                    ElseIf Index = 1 Then
                        Call supVoltaCampo(mskCdNivel1)
                    ElseIf Index = 2 Then
                        Call supVoltaCampo(mskCdNivel2)
                    End If
                Else
                    If Index = 0 Then
                        Call supVoltaCampo(mskCdNivel0)
                    ElseIf Index = 1 Then
                        Call supVoltaCampo(mskCdNivel1)
                    ElseIf Index = 2 Then
                        Call supVoltaCampo(mskCdNivel2)
                    End If
                    'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                If Index = 0 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If

                ElseIf Index = 1 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                ElseIf Index = 2 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                End If
                'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Screen6.MousePointer = vbDefault

            Else
                'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Screen6.MousePointer = vbHourglass

                ' Any index above 0 takes this path. Levels come from Nivel for the numeric
                ' organogram code, so "12" becomes cdOrganograma = 12. The 7-level limit is
                ' appended with "and" because the query already has a WHERE clause. The hourglass
                ' set just before is reset to default on every exit below.
                If optLotacao.Value = True Or Index > 0 Then
                    glbTituloConsulta = "Nível"
                    glbNomeTabela = "Nivel"
                    glbCampo = "[cdNivel][dsNivel]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdNivel"

                    'UPGRADE_WARNING: Couldn't resolve default property of object mskcdOrganograma.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbSQL = "Select * from Nivel where cdOrganograma = " & CLng(Val(mskcdOrganograma.Text))

                    If dadosSelecaoFuncionario.inMostraOrganogramaContabil <> 0 Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object mskcdOrganograma.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If funOrganogramaporLocalContabil(mskcdOrganograma.Text) Then
                            glbSQL = glbSQL & " and cdNivel <= 7"
                        End If

                    End If

                    glbNomeDatabase = ""
                    'UPGRADE_WARNING: Couldn't resolve default property of object GLOBALDATABASEODBC.connect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                Else
                    ' This path is reached only with Index 0. The indicators are listed in
                    ' description order with widths of 8 and 30.
                    If Index = 0 Then
                        glbTituloConsulta = "Indicador Funcional"
                        glbNomeTabela = "IndicadorFuncional"
                        glbCampo = "[cdIndicador]@[dsIndicador]"
                        glbNomeColunas = "[Indicador] [Descrição]"
                        glbTamanhoColunas = "8 30"
                        glbRetorno = "cdIndicador"

                        glbSQL = "Select * from IndicadorFuncional "

                        glbSQL = glbSQL & " order by DsIndicador"
                        glbNomeDatabase = ""
                        'UPGRADE_WARNING: Couldn't resolve default property of object GLOBALDATABASEODBC.connect. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                    End If
                End If

                Call supConsultaTabela("", Nothing)

                If glbItemSelect <> "" Then

                    If Index = 0 Then
                        mskCdNivel0.Text = glbItemSelect

                        'UPGRADE_WARNING: Couldn't resolve default property of object mskcdOrganograma.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If optLotacao.Value = True Or Index > 0 Then
                            ' The label uses ProcuraNivel with the organogram when optLotacao is
                            ' chosen. Otherwise the description comes from IndicadorFuncional.
                            lblNivel0.Caption = ProcuraNivel(mskcdOrganograma.Text, mskCdNivel0.Text)
                        Else

                            If Index = 0 Then lblNivel0.Caption = BuscaDescricao("IndicadorFuncional", mskCdNivel0.Text, "cdIndicador", "dsIndicador", "")
                        End If
                    ElseIf Index = 1 Then
                        mskCdNivel1.Text = glbItemSelect

                        'UPGRADE_WARNING: Couldn't resolve default property of object mskcdOrganograma.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If optLotacao.Value = True Or Index > 0 Then
                            mskCdNivel1.Description = ProcuraNivel(mskcdOrganograma.Text, mskCdNivel1.Text)

                        End If
                    ElseIf Index = 2 Then
                        mskCdNivel2.Text = glbItemSelect

                        'UPGRADE_WARNING: Couldn't resolve default property of object mskcdOrganograma.Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If optLotacao.Value = True Or Index > 0 Then
                            mskCdNivel2.Description = ProcuraNivel(mskcdOrganograma.Text, mskCdNivel2.Text)
                        End If
                    End If

                    ' In this branch only a level 0 lookup can reset the lotação grid, and only
                    ' when the chosen code differs from the value saved before the lookup.
                    If Index = 0 Then
                        If LocNivelAnt <> Val(mskCdNivel0.Text) Then
                            ReDim locMatrizLotacao(0)
                            trgLotacao.Rows = 0
                            Call IncluiNovaLinha()
                            trgLotacao.Refresh(0)
                        End If
                    End If

                    If Index = 0 Then
                        Call supVoltaCampo(mskCdNivel0)
                    ElseIf Index = 1 Then
                        Call supVoltaCampo(mskCdNivel1)
                    ElseIf Index = 2 Then
                        Call supVoltaCampo(mskCdNivel2)
                    End If
                Else
                    If Index = 0 Then
                        Call supVoltaCampo(mskCdNivel0)
                    ElseIf Index = 1 Then
                        Call supVoltaCampo(mskCdNivel1)
                    ElseIf Index = 2 Then
                        Call supVoltaCampo(mskCdNivel2)
                    End If

                    'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' As in the other branches, an empty level 0 field takes focus back for any index
                ' before the pointer is reset.
                If Index = 0 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If

                ElseIf Index = 1 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                ElseIf Index = 2 Then
                    If mskCdNivel0.Text = "" Then
                        Call supVoltaCampo(mskCdNivel0)
                        'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                        Screen6.MousePointer = vbDefault
                        Exit Sub
                    End If
                End If

                'UPGRADE_WARNING: Screen property Screen.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            ' Any exception in the three branches goes to supTrataErro with the VB error object.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
