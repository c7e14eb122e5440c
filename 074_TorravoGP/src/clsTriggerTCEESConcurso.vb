' Adds a tab to a host form, builds its input controls at run time, checks what the user enters,
' and loads and saves those values as one row of TCEESConc_Concurso per concurso ID. Init must run
' first, because every handler, check, read and write uses the controls it creates on the new tab
' page. Ler clears the controls through LimparForm and then fills them from the row found for
' ID_CONCURSO. Gravar deletes the row for ID_CONCURSO_EXCLUI and inserts a new one built from the
' controls, so a save replaces the row instead of updating it. The Leave handlers and Critica
' enforce the required fields, the lookup buttons pass data to supConsultaTabela through the
' program-wide glb variables, and the queries share glbSQL and glbSnapShot with
' supCreateRecordset.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' ITriggerTCE implementation for concurso records. Several interface members give fixed answers,
''' and the real work is in Init, Ler, Gravar, Excluir, Critica and LimparForm.
''' </summary>
Class clsTriggerTCEESConcurso
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE. Nothing else in this class reads it.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    'Aba TCE
    Private WithEvents mskcdGestorAutorizador As SUControls.SUMask
    Private WithEvents mskcdRepControleInterno As SUControls.SUMask
    Private WithEvents mskcdPresComissaoOrg As SUControls.SUMask
    Private WithEvents lblPrevisaoOrc As VBLibrary.VB6Label
    Private WithEvents cboPrevisaoOrc As VBLibrary.VB6ComboBox
    Private WithEvents lblImpactoAumDesp As VBLibrary.VB6Label
    Private WithEvents cboImpactoAumDesp As VBLibrary.VB6ComboBox
    Private WithEvents FraAcaoJudicial As VBLibrary.VB6Frame
    Private WithEvents mskNumeroAcao As SUControls.SUMask
    Private WithEvents mskAnoDaAcao As SUControls.SUMask
    Private WithEvents lblTransitoJulgado As VBLibrary.VB6Label
    Private WithEvents cbotransitoJulgado As VBLibrary.VB6ComboBox
    Private WithEvents mskDescricaoAcao As SUControls.SUMask
    Private WithEvents lblLimiteDespesaPessoal As VBLibrary.VB6Label
    Private WithEvents cboLimiteDespesaPessoal As VBLibrary.VB6ComboBox
    Private WithEvents cmdTCE As VBLibrary.VB6CommandButton
    ''' <summary>
    ''' Set in Init from picTabs.SelectedTab right after IncluirNovaAba selects the new tab. Every
    ''' control except those inside FraAcaoJudicial is parented to this page.
    ''' </summary>
    Private WithEvents picTCE As TabPage
    Private WithEvents picTabs As SUControls.SUTab
    ''' <summary>
    ''' Host form passed to Init. Its picTabs control receives the extra tab.
    ''' </summary>
    Private WithEvents FORM_ME As VBLibrary.VB6Form
    ''' <summary>
    ''' Copy of the caption array that clsTriggerTCE_IncluirNovaAba extends, taken after "T&amp;CE"
    ''' is appended.
    ''' </summary>
    Private locTabItens() As String
    ''' <summary>
    ''' Zero-based index of the tab added by IncluirNovaAba, which is always the last tab.
    ''' </summary>
    Private currentTabIndex As Short

    Private Sub cboImpactoAumDesp_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboImpactoAumDesp.KeyDown
    End Sub

    Private Sub cboImpactoAumDesp_KeyPress(ByRef KeyAscii As Short) Handles cboImpactoAumDesp.KeyPress
        ' Zeroing KeyAscii discards every typed character. The combo's value can then come only
        ' from picking one of its three items.
        KeyAscii = 0
    End Sub

    Private Sub cboImpactoAumDesp_Leave() Handles cboImpactoAumDesp.Leave
        ' The required check runs only when supValidaCampo returns True. ListIndex below 1 covers
        ' both the blank first item (0) and no selection (-1).
        If supValidaCampo(cboImpactoAumDesp) Then
            If Val(cboImpactoAumDesp.ListIndex) < 1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                supVoltaCampo(cboImpactoAumDesp)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cboLimiteDespesaPessoal_KeyPress(ByRef KeyAscii As Short) Handles cboLimiteDespesaPessoal.KeyPress
        ' Typed characters are discarded here as well, so only the listed items can be chosen.
        KeyAscii = 0
    End Sub

    Private Sub cboLimiteDespesaPessoal_Leave() Handles cboLimiteDespesaPessoal.Leave
        ' Same rule as the other indicator combos: on leaving, a blank or missing choice sends the
        ' user back with the required-field warning.
        If supValidaCampo(cboLimiteDespesaPessoal) Then
            If Val(cboLimiteDespesaPessoal.ListIndex) < 1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                supVoltaCampo(cboLimiteDespesaPessoal)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cboPrevisaoOrc_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboPrevisaoOrc.KeyDown
    End Sub

    Private Sub cboPrevisaoOrc_KeyPress(ByRef KeyAscii As Short) Handles cboPrevisaoOrc.KeyPress
        ' Same keystroke discard as the other combos, so free text never reaches ListIndex.
        KeyAscii = 0
    End Sub

    Private Sub cboPrevisaoOrc_Leave() Handles cboPrevisaoOrc.Leave
        ' ListIndex is what Gravar stores, so the check here keeps index 0 (blank) from being left
        ' behind.
        If supValidaCampo(cboPrevisaoOrc) Then
            If Val(cboPrevisaoOrc.ListIndex) < 1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                supVoltaCampo(cboPrevisaoOrc)
                Exit Sub
            End If
        End If
    End Sub

    Private Sub cbotransitoJulgado_KeyPress(ByRef KeyAscii As Short) Handles cbotransitoJulgado.KeyPress
        ' Typed characters are discarded, leaving the user to pick from the list.
        KeyAscii = 0
    End Sub

    Private Sub cbotransitoJulgado_Leave() Handles cbotransitoJulgado.Leave
        ' There is no required check here, because the lawsuit group is optional as a whole.
        ' Critica decides whether this combo must be filled.
        supValidaCampo(cbotransitoJulgado)
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ' Fixed answer. Field rules are enforced in Critica and in the Leave handlers instead.
        ValidarCampos = True
    End Function

    ''' <summary>
    ''' Interface member with no behaviour for this record type.
    ''' </summary>
    Private Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and stops at the first failure. Each failure shows the
    ''' required-field message, switches picTabs to index 3 and returns focus to that field. The
    ''' function returns True only when the final Else branch reaches the assignment, and otherwise
    ''' keeps the default False. A code of "0" counts as empty, just like "".
    ''' </summary>
    Private Function Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        If mskcdGestorAutorizador.Text = "" Or mskcdGestorAutorizador.Text = "0" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
            picTabs.Tab = 3
            supVoltaCampo(mskcdGestorAutorizador)
        ElseIf mskcdRepControleInterno.Text = "" Or mskcdRepControleInterno.Text = "0" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
            picTabs.Tab = 3
            supVoltaCampo(mskcdRepControleInterno)
        ElseIf mskcdPresComissaoOrg.Text = "" Or mskcdPresComissaoOrg.Text = "0" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
            picTabs.Tab = 3
            supVoltaCampo(mskcdPresComissaoOrg)
        ElseIf Val(cboPrevisaoOrc.ListIndex) < 1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
            picTabs.Tab = 3
            supVoltaCampo(cboPrevisaoOrc)
        ElseIf Val(cboImpactoAumDesp.ListIndex) < 1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
            picTabs.Tab = 3
            supVoltaCampo(cboImpactoAumDesp)
        ElseIf Val(cboLimiteDespesaPessoal.ListIndex) < 1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
            picTabs.Tab = 3
            supVoltaCampo(cboLimiteDespesaPessoal)
        Else
            ' The lawsuit group is skipped entirely when year, number, transit combo and
            ' description are all empty (a year of "0" counts as empty). Once any one of them has
            ' a value, all four become required. For example, with only the description typed, the
            ' year check below fails first.
            If Not ((Trim(mskAnoDaAcao.Text) = "" Or mskAnoDaAcao.Text = "0") And Trim(mskNumeroAcao.Text) = "" And Val(cbotransitoJulgado.ListIndex) < 1 And Trim(mskDescricaoAcao.Text) = "") Then
                ' The inner checks run in the order year, number, transit, description. Each one
                ' exits on failure, so the user is sent to one field at a time.
                If mskAnoDaAcao.Text = "" Or mskAnoDaAcao.Text = "0" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    picTabs.Tab = 3
                    supVoltaCampo(mskAnoDaAcao)
                    Exit Function
                End If
                ' A number of "0" counts as missing, just as it does for the person codes.
                If mskNumeroAcao.Text = "" Or mskNumeroAcao.Text = "0" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    picTabs.Tab = 3
                    supVoltaCampo(mskNumeroAcao)
                    Exit Function
                End If
                If Val(cbotransitoJulgado.ListIndex) < 1 Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    picTabs.Tab = 3
                    supVoltaCampo(cbotransitoJulgado)
                    Exit Function
                End If
                ' The description is trimmed, so a value made only of spaces counts as empty.
                If Trim(mskDescricaoAcao.Text) = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    picTabs.Tab = 3
                    supVoltaCampo(mskDescricaoAcao)
                    Exit Function
                End If
            End If
            ' Reached only when every required person and indicator field passed, and the lawsuit
            ' group is either fully empty or fully filled.
            Critica = True
        End If
    End Function

    Private Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        ' Kept so IncluirNovaAba can reach the form's controls.
        FORM_ME = parForm
        ' Must come before reading SelectedTab. IncluirNovaAba selects the tab it adds, so the
        ' SelectedTab read below returns the new page rather than the one that was showing.
        IncluirNovaAba(FORM_ME)
        picTabs = parForm.Controls6("picTabs")
        Dim tabIndex As Short = picTabs.TabIndex
        picTCE = picTabs.SelectedTab

        '******************
        '*** Aba do TCE ***
        '******************
        mskcdGestorAutorizador = parForm.Controls6.Add("suMask.ocxMask", "mskcdGestorAutorizador", picTCE)
        ' The three person-code fields share one setup: a positive-integer mask with five
        ' positions, a help button that raises ButtonClick for the lookup, and a 50-character
        ' description area filled from Pessoa.NmPessoa.
        With mskcdGestorAutorizador
            .Caption = "Gestor Autorizador:"
            ' The Move arguments are left, top, width and height. The rows sit 300 apart (400,
            ' 700, 1000).
            .Move(1440, 400, 10740, 285)
            .Alignment = SUControls.SUMaskAlignment.suLeft
            .DataType = SUControls.SUMaskDataType.suIntegerPositive
            .Mask = "####0"
            .HelpButton = True
            .DescriptionLength = 50
            .Visible = True
        End With
        mskcdRepControleInterno = parForm.Controls6.Add("suMask.ocxMask", "mskcdRepControleInterno", picTCE)
        With mskcdRepControleInterno
            .Caption = "Responsável pelo Controle Interno:"
            .Move(300, 700, 11880, 285)
            .Alignment = SUControls.SUMaskAlignment.suLeft
            .DataType = SUControls.SUMaskDataType.suIntegerPositive
            .Mask = "####0"
            .HelpButton = True
            .DescriptionLength = 50
            .Visible = True
        End With
        mskcdPresComissaoOrg = parForm.Controls6.Add("suMask.ocxMask", "mskcdPresComissaoOrg", picTCE)
        With mskcdPresComissaoOrg
            .Caption = "Presidente da Comissão Organizadora:"
            .Move(60, 1000, 12120, 285)
            .Alignment = SUControls.SUMaskAlignment.suLeft
            .DataType = SUControls.SUMaskDataType.suIntegerPositive
            .Mask = "####0"
            .HelpButton = True
            .DescriptionLength = 50
            .Visible = True
        End With
        ' Labels and combos are separate controls. Each combo is placed 30 above its label's Top
        ' so the two line up, for example 1350 - 30 = 1320 here.
        lblPrevisaoOrc = parForm.Controls6.Add("VB.Label", "lblPrevisaoOrc", picTCE)
        With lblPrevisaoOrc
            .Visible = True
            .Caption = "Possui Previsão Orçamentária:"
            .Top = 1350
            .Left = 660
            .Width = 2415
            .Height = 285
        End With
        cboPrevisaoOrc = parForm.Controls6.Add("VB.Combobox", "cboPrevisaoOrc", picTCE)
        With cboPrevisaoOrc
            .Top = lblPrevisaoOrc.Top - 30
            .Left = 2940
            .Width = 800
            .Height = 315
            .Enabled = True
            .Visible = True
            .BringToFront()

            ' Every indicator combo gets the same three items. ItemData matches the position (0
            ' blank, 1 Sim, 2 Não). Ler and Gravar work with ListIndex directly, so the stored
            ' value is this position.
            Call .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            Call .AddItem("Sim", -1)
            .ItemData(.NewIndex) = 1

            Call .AddItem("Não", -1)
            .ItemData(.NewIndex) = 2
        End With

        lblImpactoAumDesp = parForm.Controls6.Add("VB.Label", "lblImpactoAumDesp", picTCE)
        With lblImpactoAumDesp
            .Visible = True
            .Caption = "Impacto no Aumento da Despesa:"
            .Top = 1700
            .Left = 420
            .Width = 2415
            .Height = 285
        End With
        ' Built like cboPrevisaoOrc, one row lower (1700 - 30 = 1670). Its height is left at the
        ' control's default.
        cboImpactoAumDesp = parForm.Controls6.Add("VB.Combobox", "cboImpactoAumDesp", picTCE)
        With cboImpactoAumDesp
            .Top = lblImpactoAumDesp.Top - 30
            .Left = 2940
            .Width = 800
            .Visible = True
            .BringToFront()

            Call .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            Call .AddItem("Sim", -1)
            .ItemData(.NewIndex) = 1

            Call .AddItem("Não", -1)
            .ItemData(.NewIndex) = 2
        End With

        lblLimiteDespesaPessoal = parForm.Controls6.Add("VB.Label", "lblLimiteDespesaPessoal", picTCE)
        With lblLimiteDespesaPessoal
            .Visible = True
            .Caption = "Limite de Despesa de Pessoal:"
            .Top = 2050
            .Left = 640
            .Width = 2415
            .Height = 285
        End With
        ' Same three-item combo as the others, with flat appearance and standard FlatStyle set
        ' explicitly.
        cboLimiteDespesaPessoal = parForm.Controls6.Add("VB.Combobox", "cboLimiteDespesaPessoal", picTCE)
        With cboLimiteDespesaPessoal
            .Appearance = VBLibrary.VB6AppearanceConstants.vb6FlatAppearance
            .Top = lblLimiteDespesaPessoal.Top - 30
            .Left = 2940
            .Width = 800
            .Height = 315
            .FlatStyle = System.Windows.Forms.FlatStyle.Standard
            .BringToFront()
            .Visible = True
            .Enabled = True
            Call .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            Call .AddItem("Sim", -1)
            .ItemData(.NewIndex) = 1

            Call .AddItem("Não", -1)
            .ItemData(.NewIndex) = 2
        End With

        ' The frame top follows the last combo: (2050 - 30) + 400 = 2420. Moving that combo moves
        ' the whole lawsuit section with it.
        FraAcaoJudicial = parForm.Controls6.Add("VB.Frame", "FraAcaoJudicial", picTCE)
        With FraAcaoJudicial
            .Caption = "Informações da Ação Judicial"
            .Height = 4455
            .Left = 60
            .Top = cboLimiteDespesaPessoal.Top + 400
            .Width = 13425
            .Visible = True
        End With
        ' The lawsuit fields are parented to the frame rather than to picTCE. Their Top values are
        ' therefore measured inside the frame.
        mskAnoDaAcao = parForm.Controls6.Add("suMask.ocxMask", "mskAnoDaAcao", FraAcaoJudicial)
        With mskAnoDaAcao
            .Caption = "Ano da Ação:"
            .Move(1740, 300, 2000, 285)
            .Alignment = SUControls.SUMaskAlignment.suLeft
            .DataType = SUControls.SUMaskDataType.suIntegerPositive
            ' The mask holds at most four digits. The year range itself is checked in
            ' mskAnoDaAcao_Leave.
            .Mask = "####"
            .HelpButton = False
            .Visible = True
        End With
        mskNumeroAcao = parForm.Controls6.Add("suMask.ocxMask", "mskNumeroAcao", FraAcaoJudicial)
        With mskNumeroAcao
            .Caption = "Número da Ação:"
            .Move(1500, 600, 3000, 285)
            .Alignment = SUControls.SUMaskAlignment.suLeft
            .DataType = SUControls.SUMaskDataType.suIntegerPositive
            ' The mask allows up to sixteen digits. The value is saved as quoted text, not as a
            ' number.
            .Mask = "###############0"
            .HelpButton = False
            .Visible = True
        End With
        lblTransitoJulgado = parForm.Controls6.Add("VB.Label", "lblTransitoJulgado", FraAcaoJudicial)
        With lblTransitoJulgado
            .Visible = True
            .Caption = "Trânsito em Julgado:"
            .Top = 950
            .Left = 1300
            .Width = 2415
            .Height = 285
        End With
        ' The control is registered as "cboTransitoJulgado" but held in the field
        ' cbotransitoJulgado. Only the field is used in this class.
        cbotransitoJulgado = parForm.Controls6.Add("VB.Combobox", "cboTransitoJulgado", FraAcaoJudicial)
        With cbotransitoJulgado
            .Top = lblTransitoJulgado.Top - 30
            .Left = 2880
            .Width = 800
            .Height = 315
            .Visible = True
            .BringToFront()

            Call .AddItem("", -1)
            .ItemData(.NewIndex) = 0

            Call .AddItem("Sim", -1)
            .ItemData(.NewIndex) = 1

            Call .AddItem("Não", -1)
            .ItemData(.NewIndex) = 2
        End With
        mskDescricaoAcao = parForm.Controls6.Add("suMask.ocxMask", "mskDescricaoAcao", FraAcaoJudicial)
        ' The only free-text field: multiline, vertical scrollbar, up to 1000 characters, with the
        ' caption placed above the box.
        With mskDescricaoAcao
            .Caption = "Descrição da Ação:"
            .Move(1300, 1280, 10560, 2295)
            .Alignment = SUControls.SUMaskAlignment.suTop
            .DataType = SUControls.SUMaskDataType.suChar
            .HelpButton = False
            .MaxLength = 1000
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollbarVert
            .MultiLine = True
            .SelectionMode = SUControls.SUMaskSelectionMode.suMultiExtended
            .Visible = True
        End With

    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        ' The query text is built in the shared glbSQL that supCreateRecordset reads. The result
        ' arrives in glbSnapShot.
        glbSQL = ""
        glbSQL = glbSQL & " SELECT TCC.* "
        glbSQL = glbSQL & " FROM TCEESConc_Concurso TCC"
        ' Val is applied to the ID, so the WHERE clause always receives a number.
        glbSQL = glbSQL & " WHERE TCC.ID_CONC_CONCURSO = " & Val(parParametros.FieldByName("ID_CONCURSO").AsInteger)

        ' When the query cannot be opened, the mouse pointer is reset and the method returns
        ' before LimparForm runs. The controls then keep whatever they showed before.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TIPO_ADO_STATIC, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Clearing first means a concurso with no row leaves every field blank instead of showing
        ' the previous record.
        Call clsTriggerTCE_LimparForm()

        ' Only the first row is read. A concurso is expected to have one row, since Gravar deletes
        ' before inserting.
        If Not glbSnapShot.EOF Then
            ' A null person ID leaves the field blank. A present ID also fills the description by
            ' looking up NmPessoa in Pessoa by cdPessoa.
            If Not IsNull(glbSnapShot("ID_PESSOA_AUTORIZADOR").Value) Then
                mskcdGestorAutorizador.Text = glbSnapShot("ID_PESSOA_AUTORIZADOR").Value
                mskcdGestorAutorizador.Description = BuscaDescricao("Pessoa", mskcdGestorAutorizador.Text, "cdPessoa", "NmPessoa", "")
            End If
            If Not IsNull(glbSnapShot("ID_PESSOA_RESPONSAVEL").Value) Then
                mskcdRepControleInterno.Text = glbSnapShot("ID_PESSOA_RESPONSAVEL").Value
                mskcdRepControleInterno.Description = BuscaDescricao("Pessoa", mskcdRepControleInterno.Text, "cdPessoa", "NmPessoa", "")
            End If
            If Not IsNull(glbSnapShot("ID_PESSOA_PRESIDENTE").Value) Then
                mskcdPresComissaoOrg.Text = glbSnapShot("ID_PESSOA_PRESIDENTE").Value
                mskcdPresComissaoOrg.Description = BuscaDescricao("Pessoa", mskcdPresComissaoOrg.Text, "cdPessoa", "NmPessoa", "")
            End If
            ' The stored indicator is used directly as the list position, matching what Gravar
            ' writes. For example, 2 selects "Não".
            cboPrevisaoOrc.ListIndex = glbSnapShot("IN_PREVISAO_ORCAMENTARIA").Value
            cboImpactoAumDesp.ListIndex = glbSnapShot("IN_IMPACTO_AUMENTO_DESPESA").Value
            cboLimiteDespesaPessoal.ListIndex = glbSnapShot("IN_LIMITE_DESPESA_PESSOAL").Value
            ' Nulls in the text columns become "" so the mask controls never receive a null value.
            mskNumeroAcao.Text = If(IsNull(glbSnapShot("NUMERO_ACAO").Value), "", glbSnapShot("NUMERO_ACAO").Value)
            mskAnoDaAcao.Text = If(IsNull(glbSnapShot("ANO_ACAO").Value), "", glbSnapShot("ANO_ACAO").Value)
            cbotransitoJulgado.ListIndex = glbSnapShot("IN_TRANSITO_JULGADO").Value
            mskDescricaoAcao.Text = If(IsNull(glbSnapShot("DESCRICAO_ACAO").Value), "", glbSnapShot("DESCRICAO_ACAO").Value)
        End If
        ' Closed in both cases, whether or not a row was found, so glbSnapShot is free for the
        ' next query.
        glbSnapShot.Close()
    End Sub

    Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Starts as False. Only a successful insert returns True.
        Gravar = False

        ' Any runtime error jumps to trata_erro and leaves the result False.
        On Error GoTo trata_erro

        ' Saving is delete-then-insert. The delete uses ID_CONCURSO_EXCLUI while the insert uses
        ' ID_CONCURSO, so the caller must fill both entries in parParametros.
        glbSQL = "DELETE * FROM TCEESConc_Concurso WHERE ID_CONC_CONCURSO = " & Val(parParametros.FieldByName("ID_CONCURSO_EXCLUI").AsString)
        ' If the delete fails, the insert is not attempted and the function returns False.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TIPO_ADO_DYNASET_NO_RECORDS, glbPlataforma) = True Then

            glbSQL = " INSERT INTO TCEESConc_Concurso("
            glbSQL = glbSQL & " ID_CONC_CONCURSO,"
            glbSQL = glbSQL & " ID_PESSOA_AUTORIZADOR,"
            glbSQL = glbSQL & " ID_PESSOA_RESPONSAVEL,"
            glbSQL = glbSQL & " ID_PESSOA_PRESIDENTE,"
            glbSQL = glbSQL & " IN_PREVISAO_ORCAMENTARIA,"
            glbSQL = glbSQL & " IN_IMPACTO_AUMENTO_DESPESA,"
            glbSQL = glbSQL & " IN_LIMITE_DESPESA_PESSOAL,"
            glbSQL = glbSQL & " NUMERO_ACAO,"
            glbSQL = glbSQL & " ANO_ACAO,"
            glbSQL = glbSQL & " IN_TRANSITO_JULGADO,"
            glbSQL = glbSQL & " DESCRICAO_ACAO"
            ' Values are appended in the same order as the column list above. Adding a column
            ' means adding a value at the matching position.
            glbSQL = glbSQL & ") VALUES(" & Val(parParametros.FieldByName("ID_CONCURSO").AsString)
            ' An empty person code is written as NULL. Any other text goes through Val, so "0" is
            ' stored as 0 rather than NULL.
            If mskcdGestorAutorizador.Text = "" Then
                glbSQL = glbSQL & ", NULL"
            Else
                glbSQL = glbSQL & "," & Val(mskcdGestorAutorizador.Text)
            End If
            If mskcdRepControleInterno.Text = "" Then
                glbSQL = glbSQL & ", NULL"
            Else
                glbSQL = glbSQL & "," & Val(mskcdRepControleInterno.Text)
            End If
            If mskcdPresComissaoOrg.Text = "" Then
                glbSQL = glbSQL & ", NULL"
            Else
                glbSQL = glbSQL & "," & Val(mskcdPresComissaoOrg.Text)
            End If
            ' The three indicators are stored as list positions: 0 blank, 1 Sim, 2 Não, or -1 if
            ' nothing is selected.
            glbSQL = glbSQL & ", " & cboPrevisaoOrc.ListIndex
            glbSQL = glbSQL & ", " & cboImpactoAumDesp.ListIndex
            glbSQL = glbSQL & ", " & cboLimiteDespesaPessoal.ListIndex
            ' Text values are wrapped in double quotes after supDuplicaAspas doubles any quote
            ' inside them. For example, the text 12"3 becomes "12""3".
            glbSQL = glbSQL & ",""" & supDuplicaAspas(mskNumeroAcao.Text) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(mskAnoDaAcao.Text) & """"
            ' The transit indicator is stored as a list position, like the other combos.
            glbSQL = glbSQL & "," & cbotransitoJulgado.ListIndex
            glbSQL = glbSQL & ",""" & supDuplicaAspas(mskDescricaoAcao.Text) & """"
            glbSQL = glbSQL & " )"

            ' A failed insert resets the pointer and returns False. At that point the old row has
            ' already been deleted.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TIPO_ADO_DYNASET_NO_RECORDS, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            Else
                Return True
            End If
        End If

' Shared exit for errors and for a failed delete. The function returns the False set at the start.
trata_erro:


    End Function

    Private Sub mskAnoDaAcao_Leave() Handles mskAnoDaAcao.Leave
        If supValidaCampo(mskAnoDaAcao) Then
            ' Blank or zero years are skipped. Only a non-zero year is checked against the lower
            ' limit.
            If Val(mskAnoDaAcao.Text) <> 0 Then
                If Mid$(mskAnoDaAcao.Text, 1) < 1753 Then
                    supSMsgBox("Ano da Ação não pode ser menor que  1753 (" & mskAnoDaAcao.Text & ").", vbExclamation)
                    supVoltaCampo(mskAnoDaAcao)
                    Exit Sub
                End If
                ' Years below 1753 are rejected and focus returns to the field. For example, 1700
                ' fails and 1753 passes.
                If Val(mskAnoDaAcao.Text) < 1753 Then
                    supSMsgBox("Ano da Ação não pode ser menor que 1753 (" & mskAnoDaAcao.Text & ").", vbExclamation)
                    supVoltaCampo(mskAnoDaAcao)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskcdGestorAutorizador_ButtonClick() Handles mskcdGestorAutorizador.ButtonClick
        ' Lets pending UI events run before the lookup starts.
        DoEvents6()
        glbSQL = ""
        ' Cleared so that a lookup closed without a choice leaves glbItemSelect empty and the
        ' field unchanged.
        glbItemSelect = ""
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""
        ' The glb values set here tell supConsultaTabela what to show: its title, the Pessoa
        ' table, the code and name columns and their headers, the SQL ordered by name, and
        ' cdPessoa as the value to return.
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Gestor Autorizador"
        glbNomeTabela = "Pessoa"
        glbCampo = "[cdPessoa][NmPessoa]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdPessoa"
        glbSQL = "SELECT * FROM Pessoa ORDER BY NmPessoa "
        ' The chosen cdPessoa comes back in glbItemSelect.
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskcdGestorAutorizador.Text = glbItemSelect
            ' Sends a Tab keystroke so focus moves on, which lets the field's Leave handler check
            ' the picked code and fill its description.
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault


    End Sub

    Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        ' Starts as True. Only the error path and a failed delete reach trata_erro, which returns
        ' False.
        Excluir = True

        On Error GoTo trata_erro

        ' Removes the row keyed by ID_CONCURSO_EXCLUI, the same key Gravar deletes by.
        glbSQL = "DELETE * FROM TCEESConc_Concurso WHERE ID_CONC_CONCURSO = " & Val(parParametros.FieldByName("ID_CONCURSO_EXCLUI").AsString)
        ' On success the function exits early with the initial True.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.TIPO_ADO_DYNASET_NO_RECORDS, glbPlataforma) = True Then
            Exit Function
        End If

' Reached by a runtime error or a failed delete. Both return False.
trata_erro:
        Return False
    End Function

    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Clears both the code and its looked-up description for each person field. Ler depends on
        ' this so that missing or null values show as blank.
        mskcdGestorAutorizador.Text = ""
        mskcdGestorAutorizador.Description = ""
        mskcdRepControleInterno.Text = ""
        mskcdRepControleInterno.Description = ""
        mskcdPresComissaoOrg.Text = ""
        mskcdPresComissaoOrg.Description = ""
        ' Setting Text to "" on the combos empties what they display. The three Sim/Não items
        ' themselves remain in the list.
        cboPrevisaoOrc.Text = ""
        cboImpactoAumDesp.Text = ""
        cboLimiteDespesaPessoal.Text = ""
        mskNumeroAcao.Text = ""
        mskAnoDaAcao.Text = ""
        cbotransitoJulgado.Text = ""
        mskDescricaoAcao.Text = ""
    End Sub

    Public Sub clsTriggerTCE_IncluirNovaAba(ByRef parArrayTabs() As String)
        ' Grows the array by one and keeps existing entries. For example, {"A","B"} becomes
        ' {"A","B","T&CE"}.
        ReDim Preserve parArrayTabs(0 To UBound6(parArrayTabs, 1) + 1)
        ' The ampersand in "T&CE" marks the following letter as the caption's access key in
        ' WinForms.
        parArrayTabs(UBound6(parArrayTabs, 1)) = "T&CE"
        ' Keeps a private copy of the extended array. Later changes by the caller do not reach
        ' locTabItens.
        locTabItens = CloneArray6(parArrayTabs, False)
    End Sub

    Private Sub mskcdGestorAutorizador_Enter() Handles mskcdGestorAutorizador.Enter
    End Sub

    Private Sub mskcdGestorAutorizador_Leave() Handles mskcdGestorAutorizador.Leave
        If supValidaCampo(mskcdGestorAutorizador) Then
            ' A code of "" or "0" counts as missing. The user gets the required-field warning and
            ' is sent back.
            If mskcdGestorAutorizador.Text = "" Or mskcdGestorAutorizador.Text = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdGestorAutorizador)
                Exit Sub
            End If

            ' Cleared first so a stale name never stays beside a new code.
            mskcdGestorAutorizador.Description = ""

            If mskcdGestorAutorizador.Text <> "" And mskcdGestorAutorizador.Text <> "0" Then
                mskcdGestorAutorizador.Description = BuscaDescricao("Pessoa", mskcdGestorAutorizador.Text, "cdPessoa", "NmPessoa", "")
                ' An empty lookup result means no Pessoa row has this cdPessoa. The field is
                ' rejected with a "not registered" message.
                If Trim(mskcdGestorAutorizador.Description) = "" Then
                    supSMsgBox("Gestor Autorizador não cadastrado.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdGestorAutorizador)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the Gestor Autorizador button, writing into the commission-president field
    ''' under its own title.
    ''' </summary>
    Private Sub mskcdPresComissaoOrg_ButtonClick() Handles mskcdPresComissaoOrg.ButtonClick
        DoEvents6()
        glbSQL = ""
        glbItemSelect = ""
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Presidente da Comissão Organizadora"
        glbNomeTabela = "Pessoa"
        glbCampo = "[cdPessoa][NmPessoa]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdPessoa"
        glbSQL = "SELECT * FROM Pessoa ORDER BY NmPessoa "
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskcdPresComissaoOrg.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub mskcdPresComissaoOrg_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdPresComissaoOrg.KeyDown
    End Sub

    Private Sub mskcdPresComissaoOrg_KeyPress(ByRef KeyAscii As Short) Handles mskcdPresComissaoOrg.KeyPress
    End Sub

    Private Sub mskcdPresComissaoOrg_Leave() Handles mskcdPresComissaoOrg.Leave
        ' Same rules as mskcdGestorAutorizador_Leave: the field is required, "0" counts as empty,
        ' and the code must exist in Pessoa.
        If supValidaCampo(mskcdPresComissaoOrg) Then
            If mskcdPresComissaoOrg.Text = "" Or mskcdPresComissaoOrg.Text = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdPresComissaoOrg)
                Exit Sub
            End If

            mskcdPresComissaoOrg.Description = ""

            If mskcdPresComissaoOrg.Text <> "" And mskcdPresComissaoOrg.Text <> "0" Then
                mskcdPresComissaoOrg.Description = BuscaDescricao("Pessoa", mskcdPresComissaoOrg.Text, "cdPessoa", "NmPessoa", "")
                If Trim(mskcdPresComissaoOrg.Description) = "" Then
                    supSMsgBox("Presidente da Comissão Organizadora não cadastrado.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdPresComissaoOrg)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as the other person buttons, writing into the internal-control field.
    ''' </summary>
    Private Sub mskcdRepControleInterno_ButtonClick() Handles mskcdRepControleInterno.ButtonClick
        DoEvents6()
        glbSQL = ""
        glbItemSelect = ""
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbNomeDatabase = ""
        glbConnect = glbDatabaseEmpresaODBC.Connect
        glbTituloConsulta = "Responsável pelo Controle Interno"
        glbNomeTabela = "Pessoa"
        glbCampo = "[cdPessoa][NmPessoa]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdPessoa"
        glbSQL = "SELECT * FROM Pessoa ORDER BY NmPessoa "
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskcdRepControleInterno.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub mskcdRepControleInterno_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdRepControleInterno.KeyDown
    End Sub

    Private Sub mskcdRepControleInterno_KeyPress(ByRef KeyAscii As Short) Handles mskcdRepControleInterno.KeyPress
    End Sub

    Private Sub mskcdRepControleInterno_Leave() Handles mskcdRepControleInterno.Leave
        ' Same required and existence checks as the other two person fields, with its own "not
        ' registered" message.
        If supValidaCampo(mskcdRepControleInterno) Then
            If mskcdRepControleInterno.Text = "" Or mskcdRepControleInterno.Text = "0" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                supVoltaCampo(mskcdRepControleInterno)
                Exit Sub
            End If

            mskcdRepControleInterno.Description = ""

            If mskcdRepControleInterno.Text <> "" And mskcdRepControleInterno.Text <> "0" Then
                mskcdRepControleInterno.Description = BuscaDescricao("Pessoa", mskcdRepControleInterno.Text, "cdPessoa", "NmPessoa", "")
                If Trim(mskcdRepControleInterno.Description) = "" Then
                    supSMsgBox("Responsável pelo Controle Interno não cadastrado.", MsgBoxStyle.ApplicationModal + MsgBoxStyle.Exclamation)
                    supVoltaCampo(mskcdRepControleInterno)
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub mskDescricaoAcao_Leave() Handles mskDescricaoAcao.Leave
        ' No required check here. Critica enforces the description only when the lawsuit group has
        ' started to be filled.
        supValidaCampo(mskDescricaoAcao)
    End Sub
    Private Sub mskNumeroAcao_Leave() Handles mskNumeroAcao.Leave
        ' Checked only through supValidaCampo. Whether the number is required is decided in
        ' Critica.
        supValidaCampo(mskNumeroAcao)
    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click

        ' Uses the fixed index 3, the same index Critica switches to. Selecting that tab always
        ' puts focus on the Gestor Autorizador field.
        Select Case picTabs.Tab
            Case 3
                picTabs.Tab = 3
                supVoltaCampo(mskcdGestorAutorizador)
        End Select

    End Sub

    Public Sub IncluirNovaAba(ByVal parForm As VBLibrary.VB6Form)
        ' Also called from Init before picTabs is read there. It fetches the tab control itself so
        ' it can run on any form that has picTabs.
        picTabs = parForm.Controls6("picTabs")
        ' Adds one tab and sets TabsPerRow to the new count so every tab stays on a single row.
        ' For example, 3 tabs become 4, and the new tab gets index 3.
        picTabs.Tabs = picTabs.Tabs + 1
        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"
        ' Selecting the new tab makes it SelectedTab, which Init then reads as the parent page for
        ' the controls.
        picTabs.Tab = picTabs.Tabs - 1
        currentTabIndex = picTabs.Tabs - 1
    End Sub

    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        ' Fixed answer: grid row inserts and deletes are always allowed for this record type.
        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        ' Fixed answer. No check runs before Excluir.
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        ' Fixed answer. The container passed in is not read.
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        ' Nothing converted to Integer is 0, so callers always receive 0.
        Return Nothing
    End Function

End Class
