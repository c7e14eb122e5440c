' Adds a tab to a host form at runtime, builds its combo boxes, masked fields and labels in code,
' and maps them to table TCMG_Cargo_GP, keyed by the CdCargo field passed in a clsContainer. Init
' must run before any other member because it creates the tab (through IncluirNovaAba) and every
' control the other methods touch. Ler fills the controls from one row, Gravar inserts or updates
' that row, Excluir deletes it, and ValidarCampos checks the required choices. The combos keep
' numeric codes in ItemData, and the agent-político code is turned into a three-letter code and
' back by two Select Case functions. All database work goes through the shared globals glbSQL and
' glbSnapShot, which supCreateRecordset fills.
Imports VBLibrary
Imports VBLibrary.Events
Imports SULibrary
Imports GP

Partial Public Class clsTriggerTCEMGCargo
    Implements ITriggerTCE

    ''' <summary>
    ''' Height that HeightCamposTCE reports to the caller through the interface.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' Set in Init to the tab that IncluirNovaAba has just selected, so every control created
    ''' afterwards is placed inside the new tab.
    ''' </summary>
    Private WithEvents picTCE As System.Windows.Forms.TabPage
    Private WithEvents lblsglCargo As VB6Label
    Private WithEvents cbosglCargo As VB6ComboBox
    Private WithEvents lbldscSiglaCargo As VB6Label
    Private WithEvents mskdscSiglaCargo As SUControls.SUMask
    Private WithEvents lblreqCargo As VB6Label
    Private WithEvents cboRequisitoCargo As VB6ComboBox
    Private WithEvents lblJustificativa As VB6Label
    Private WithEvents mskdscJustificativa As SUControls.SUMask
    Private WithEvents lblTipoCargoAgentePolitico As VB6Label
    Private WithEvents cboTipoCargoAgentePolitico As VB6ComboBox
    Private WithEvents picTabs As SUControls.SUTab
    Private WithEvents picDados As VB6PictureBox
    Private WithEvents picFuncoes As VB6PictureBox
    Private WithEvents lbAviso As VB6Label

    ''' <summary>
    ''' Backing field for glfclseSocialValida. It stays Nothing until the getter first needs it.
    ''' </summary>
    Private glfclseSocialValida_lazy As clseSocialValida

    ''' <summary>
    ''' The getter creates the clseSocialValida instance on first use and then keeps returning it.
    ''' The setter can replace it, and setting Nothing makes the next Get build a new one.
    ''' </summary>
    Private Property glfclseSocialValida As clseSocialValida
        Get
            If glfclseSocialValida_lazy Is Nothing Then
                glfclseSocialValida_lazy = New clseSocialValida()
            End If
            Return glfclseSocialValida_lazy
        End Get
        Set(value As clseSocialValida)
            glfclseSocialValida_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Host form kept from Init. Controls6 is only used in Init itself, through parForm.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    '-- Lógica

    Private currentTabIndex As Short

    ''' <summary>
    ''' Required by ITriggerTCE. This trigger does nothing on it.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
        'nada
    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 throws away every typed key, so the selection can only change by
    ''' picking from the list. The two handlers below do the same for their combos.
    ''' </summary>
    Private Sub cbosglCargo_KeyPress(ByRef KeyAscii As Short) Handles cbosglCargo.KeyPress

        KeyAscii = 0

    End Sub

    Private Sub cboRequisitoCargo_KeyPress(ByRef KeyAscii As Short) Handles cboRequisitoCargo.KeyPress

        KeyAscii = 0

    End Sub

    Private Sub cboTipoCargoAgentePolitico_KeyPress(ByRef KeyAscii As Short) Handles cboTipoCargoAgentePolitico.KeyPress

        KeyAscii = 0

    End Sub

    ''' <summary>
    ''' The justification field is only refreshed when the combo passes supValidaCampo and has a
    ''' value, so leaving it empty keeps the current visibility.
    ''' </summary>
    Private Sub cboRequisitoCargo_Leave() Handles cboRequisitoCargo.Leave
        If supValidaCampo(cboRequisitoCargo) AndAlso supCampoPreenchido(cboRequisitoCargo) Then
            AlteraExibicaoJustificativa()
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when "Outras" is selected and the justification is empty. Any other
    ''' choice passes whatever the text holds. Gravar calls it before writing.
    ''' </summary>
    Private Function ValidarmskdscJustificativa() As Boolean
        ValidarmskdscJustificativa = True
        If cboRequisitoCargo.Text = "Outras" Then
            If Not supCampoPreenchido(mskdscJustificativa) Then
                ValidarmskdscJustificativa = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Shows the justification label and field only for "Outras". Any other choice hides them and
    ''' clears the text, so Gravar then stores an empty justification.
    ''' </summary>
    Private Function AlteraExibicaoJustificativa()
        If cboRequisitoCargo.Text = "Outras" Then
            lblJustificativa.Visible = True
            mskdscJustificativa.Visible = True
        Else
            lblJustificativa.Visible = False
            mskdscJustificativa.Visible = False
            mskdscJustificativa.Text = ""
        End If
    End Function

    ''' <summary>
    ''' The result of supValidaCampo is not used here. Only its own side effects apply.
    ''' </summary>
    Private Sub mskdscSiglaCargo_Leave() Handles mskdscSiglaCargo.Leave
        supValidaCampo(mskdscSiglaCargo)
    End Sub

    ''' <summary>
    ''' ItemData 6 is "APO - Agente político", which is the only type that needs the agent-type
    ''' combo. Example: picking "CEF - Efetivo" (ItemData 1) hides the combo and resets it to blank
    ''' index 0, and Gravar then writes null for TIPO_CARGO_AGENTE_POLITICO.
    ''' </summary>
    Private Sub cbosglCargo_Leave() Handles cbosglCargo.Leave

        If supValidaCampo(cbosglCargo) = True AndAlso supCampoPreenchido(cbosglCargo) = True Then
            If Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 Then
                cboTipoCargoAgentePolitico.Visible = True
                lblTipoCargoAgentePolitico.Visible = True
            Else
                cboTipoCargoAgentePolitico.Visible = False
                lblTipoCargoAgentePolitico.Visible = False
                cboTipoCargoAgentePolitico.ListIndex = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs the same show, hide and clear logic as AlteraExibicaoJustificativa each time the text
    ''' changes, so the justification follows the selection before the focus leaves.
    ''' </summary>
    Private Sub cboRequisitoCargo_Change() Handles cboRequisitoCargo.Change

        If cboRequisitoCargo.Text = "Outras" Then
            lblJustificativa.Visible = True
            mskdscJustificativa.Visible = True
        Else
            lblJustificativa.Visible = False
            mskdscJustificativa.Visible = False
            mskdscJustificativa.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' IncluirNovaAba must come first: it assigns picTabs and selects the new tab, and picTCE is
    ''' then read from picTabs.SelectedTab.
    ''' </summary>
    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm

        IncluirNovaAba(FORM_ME)

        picDados = parForm.Controls6("picDados")
        picFuncoes = parForm.Controls6("picFuncoes")
        picTCE = picTabs.SelectedTab

        ' Controls6.Add takes a control type name, a control name and a container, and every
        ' control here is placed on picTCE.
        lblsglCargo = parForm.Controls6.Add("VB.Label", "lblsglCargo", picTCE)
        With lblsglCargo
            .Caption = "Tipo de Cargo/Função/Emprego:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 100
            .Left = 580
            .Width = 3000
            .Height = 255
            .Visible = True
        End With

        cbosglCargo = parForm.Controls6.Add("VB.ComboBox", "cbosglCargo", picTCE)
        With cbosglCargo

            .Top = 80
            .Left = 3600
            .Width = 4400
            .Enabled = True
            .Visible = True

            ' The blank first entry has ItemData 0, and ValidarCampos reads any code below 1 as
            ' "not chosen". The last entry uses 99 instead of 9, and 99 is the code that makes the
            ' description field required.
            .AddItem("")
            .ItemData(.NewIndex) = 0

            .AddItem("CEF - Efetivo")
            .ItemData(.NewIndex) = 1

            .AddItem("CRA - Comissionado de recrutamento amplo")
            .ItemData(.NewIndex) = 2

            .AddItem("CRR - Comissionado de recrutamento restrito")
            .ItemData(.NewIndex) = 3

            .AddItem("FPU - Função pública")
            .ItemData(.NewIndex) = 4

            .AddItem("EPU - Emprego público")
            .ItemData(.NewIndex) = 5

            .AddItem("APO - Agente político")
            .ItemData(.NewIndex) = 6

            .AddItem("STP - Servidor temporário")
            .ItemData(.NewIndex) = 7

            .AddItem("MIL - Cargo Militar")
            .ItemData(.NewIndex) = 8

            .AddItem("OTC - Outros tipos de cargo")
            .ItemData(.NewIndex) = 99

        End With

        ' Starts hidden. It is shown only when the type of cargo is 6, either by cbosglCargo_Leave
        ' or by MostrarCamposCargoAgentePolitico.
        lblTipoCargoAgentePolitico = parForm.Controls6.Add("VB.Label", "lblTipoCargoAgentePolitico", picTCE)
        With lblTipoCargoAgentePolitico
            .Caption = "Descrição do Tipo de Cargo do Agente Político:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 510
            .Width = 3530
            .Height = 255
            .Visible = False
        End With

        cboTipoCargoAgentePolitico = parForm.Controls6.Add("VB.ComboBox", "cboTipoCargoAgentePolitico", picTCE)

        With cboTipoCargoAgentePolitico
            .Visible = False
            .Appearance = 0
            .Top = 480
            .Left = 3600
            .Width = 4400
            .Enabled = True

            ' Each entry's list position equals its ItemData, from 0 to 11.
            ' MostrarCamposCargoAgentePolitico relies on this when it assigns the mapped id
            ' straight to ListIndex. Codes 1 to 11 match the cases in
            ' recuperarValorCargoAgentePolitico.
            .AddItem("")
            .ItemData(.NewIndex) = 0

            .AddItem("GOV - Governador")
            .ItemData(.NewIndex) = 1

            .AddItem("VGO - Vice Governador")
            .ItemData(.NewIndex) = 2

            .AddItem("PRE - Prefeito Municipal")
            .ItemData(.NewIndex) = 3

            .AddItem("VPR - Vice Prefeito")
            .ItemData(.NewIndex) = 4

            .AddItem("SCM - Secretário Municipal")
            .ItemData(.NewIndex) = 5

            .AddItem("PAS - Presidente da Assembléia")
            .ItemData(.NewIndex) = 6

            .AddItem("VPA - Vice Presidente da Assembléia")
            .ItemData(.NewIndex) = 7

            .AddItem("DEE - Deputado Estadual")
            .ItemData(.NewIndex) = 8

            .AddItem("PCA - Presidente da Câmara Municipal")
            .ItemData(.NewIndex) = 9

            .AddItem("VPC - Vice Presidente da Câmara Municipal")
            .ItemData(.NewIndex) = 10

            .AddItem("VER - Vereador")
            .ItemData(.NewIndex) = 11

        End With


        ' Free-text description limited to 150 characters. ValidarCampos requires it only when the
        ' type of cargo is 99.
        mskdscSiglaCargo = parForm.Controls6.Add("suMask.ocxMask", "mskdscSiglaCargo", picTCE)
        With mskdscSiglaCargo
            .Top = 880
            .Left = 3600
            .Width = 6200
            .Height = 1275
            .Enabled = True
            .Visible = True
            .Caption = "Descrição do Tipo de Cargo/Função/Emprego:"
            .MaxLength = 150
            .MultiLine = True

            .Text = ""
        End With

        lblreqCargo = parForm.Controls6.Add("VB.Label", "lblreqCargo", picTCE)
        With lblreqCargo
            .Caption = "Natureza do Cargo:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 2300
            .Left = 1140
            .Width = 2400
            .Height = 255
            .Visible = True
        End With

        cboRequisitoCargo = parForm.Controls6.Add("VB.ComboBox", "cboRequisitoCargo", picTCE)
        With cboRequisitoCargo

            .Top = 2250
            .Left = 3600
            .Width = 4400
            .Enabled = True
            .Visible = True

            ' "Outras" (ItemData 4) is the only choice that brings up the justification. The code
            ' matches it by its text, not by its ItemData.
            .AddItem("")
            .ItemData(.NewIndex) = 0

            .AddItem("Nível superior completo ou nível médio com especialização")
            .ItemData(.NewIndex) = 1

            .AddItem("Profissão regulamentada privativa de profissionais de saúde")
            .ItemData(.NewIndex) = 2

            .AddItem("Professor")
            .ItemData(.NewIndex) = 3

            .AddItem("Outras")
            .ItemData(.NewIndex) = 4

            .AddItem("Agente Político")
            .ItemData(.NewIndex) = 5

        End With

        ' The label and its field start visible. They stay visible until LimparForm,
        ' AlteraExibicaoJustificativa or the Change handler hides them.
        lblJustificativa = parForm.Controls6.Add("VB.Label", "lblJustificativa", picTCE)
        With lblJustificativa
            .Caption = "Justificativa:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 2680
            .Left = 1140
            .Width = 2400
            .Height = 255
            .Visible = True
        End With

        mskdscJustificativa = parForm.Controls6.Add("suMask.ocxMask", "mskdscJustificativa", picTCE)
        With mskdscJustificativa
            .Top = 2680
            .Left = 3600
            .Width = 6200
            .Height = 800
            .Enabled = True
            .Visible = True
            .MultiLine = True
            .MaxLength = 150

            .Text = ""
        End With

        ' Fixed bold notice placed across the bottom of the tab. No other method changes it.
        lbAviso = parForm.Controls6.Add("VB.Label", "lbAviso", picTCE)
        With lbAviso

            .Top = 3300
            .Left = 180
            .Width = 12200
            .Height = 3200
            .AutoSize = False
            .Visible = True
            .Font = New System.Drawing.Font("Microsoft Sans Serif", 8, System.Drawing.FontStyle.Bold)
            .Text = "ATENÇÃO:" & System.Environment.NewLine & _
                    "As informações dos campos: " & System.Environment.NewLine & _
                    "'Tipo de Cargo/Função/Emprego', 'Descrição do Tipo de Cargo do Agente Político' e " & _
                    "'Descrição do Tipo de Cargo/Função/Emprego'" & System.Environment.NewLine & _
                    "Somente são válidas até versão do SICOM 5.1 (2021). A partir da versão 6.0 utilizar a tela de Vínculo Empregatício."
        End With

    End Sub

    ''' <summary>
    ''' Exposes the constant HEIGHT_CAMPOS_TCE through the interface.
    ''' </summary>
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' The inner join with CARGO means a row is only returned when CARGO also has this CdCargo. Val
    ''' turns a non-numeric CdCargo into 0.
    ''' </summary>
    Private Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        glbSQL = ""
        glbSQL = glbSQL & "  SELECT TCMG_Cargo_GP.*  "
        glbSQL = glbSQL & " FROM TCMG_Cargo_GP  "
        glbSQL = glbSQL & " INNER JOIN CARGO ON CARGO.CdCargo = TCMG_Cargo_GP.Cd_Cargo_GP  "
        glbSQL = glbSQL & " WHERE TCMG_Cargo_GP.Cd_Cargo_GP = " &
                          Val(parParametros.FieldByName("CdCargo").AsString)

        If Not supCreateRecordset(
            glbSQL,
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.snapShot,
            glbPlataforma) Then

            ' If the query fails, the mouse pointer is reset and the method returns without
            ' clearing or filling the controls.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Exit Sub

        End If

        ' The form is cleared before filling, so when no row is found the tab shows blanks and
        ' hidden dependent fields instead of the previous record's values.
        LimparForm()

        If Not glbSnapShot.EOF Then

            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cbosglCargo, glbSnapShot("CD_SIGLA_TCMG").Value)
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboRequisitoCargo, glbSnapShot("TP_REQ_TCMG").Value)
            mskdscSiglaCargo.Text = glbSnapShot("DS_SIGLA_TCMG").Value
            mskdscJustificativa.Text = glbSnapShot("DS_JUSTIFICATIVA_TCMG").Value

            ' Both calls must run before glbSnapShot.Close: MostrarCamposCargoAgentePolitico reads
            ' the current row, and AlteraExibicaoJustificativa depends on the requirement combo
            ' set just above.
            MostrarCamposCargoAgentePolitico()
            AlteraExibicaoJustificativa()

        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Required by ITriggerTCE. It always returns True, and the field checks are done in
    ''' ValidarCampos instead.
    ''' </summary>
    Private Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica

        Return True

    End Function

    ''' <summary>
    ''' Returns False, without running any SQL, when ValidarmskdscJustificativa fails. In that case
    ''' the If block is skipped and control falls through to the RecordsetError label.
    ''' </summary>
    Private Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim strrecuperarValorCargoAgentePolitico As String = ""

        Gravar = True
        If ValidarmskdscJustificativa() Then

            ' From here on, any runtime error jumps to RecordsetError, so Gravar returns False
            ' instead of raising the error.
            On Error GoTo RecordsetError

            ' For an update, the code first checks that the row exists. parIncluir is ByVal, so
            ' switching it to True only turns this call into an INSERT when no row is found.
            If Not parIncluir Then
                glbSQL = "SELECT * FROM TCMG_Cargo_GP WHERE CD_CARGO_GP = " & Val(parParametros.FieldByName("CdCargo").AsString)

                If Not supCreateRecordset(
                    glbSQL,
                    0,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC,
                    TipoRecordset.snapShot,
                    glbPlataforma) Then

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    Gravar = False
                    Exit Function

                End If

                If glbSnapShot.EOF Then
                    parIncluir = True
                End If

            End If

            ' The selected agent type is turned into its three-letter code. The blank entry
            ' (ItemData 0) maps to "", which the statements below write as null.
            strrecuperarValorCargoAgentePolitico = recuperarValorCargoAgentePolitico(Val(cboTipoCargoAgentePolitico.ItemData(cboTipoCargoAgentePolitico.ListIndex)))

            If parIncluir Then

                glbSQL = "INSERT INTO TCMG_Cargo_GP (  "
                glbSQL = glbSQL & "     CD_CARGO_GP  "
                glbSQL = glbSQL & "     ,CD_SIGLA_TCMG  "
                glbSQL = glbSQL & "     ,DS_SIGLA_TCMG  "
                glbSQL = glbSQL & "     ,TP_REQ_TCMG  "
                glbSQL = glbSQL & "     ,DS_JUSTIFICATIVA_TCMG "
                glbSQL = glbSQL & "     ,TIPO_CARGO_AGENTE_POLITICO  "

                glbSQL = glbSQL & "     )  "
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Val(parParametros.FieldByName("CdCargo").AsString)
                glbSQL = glbSQL & ", " & Val(cbosglCargo.ItemData(cbosglCargo.ListIndex))
                ' Text values are trimmed and placed inside double quotes after going through
                ' supDuplicaAspas.
                glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(mskdscSiglaCargo.Text)) & """"
                glbSQL = glbSQL & ", " & Val(cboRequisitoCargo.ItemData(cboRequisitoCargo.ListIndex))
                glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(mskdscJustificativa.Text)) & """"
                ' Example: with "VER - Vereador" selected (ItemData 11), the column gets "VER".
                ' With the blank entry it gets null.
                If strrecuperarValorCargoAgentePolitico <> "" Then
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(strrecuperarValorCargoAgentePolitico) & """"
                Else
                    glbSQL = glbSQL & ",null"
                End If
                glbSQL = glbSQL & "  ) "

            Else

                glbSQL = "UPDATE TCMG_Cargo_GP SET "
                glbSQL = glbSQL & " CD_SIGLA_TCMG = " & Val(cbosglCargo.ItemData(cbosglCargo.ListIndex))
                glbSQL = glbSQL & ", DS_SIGLA_TCMG = """ & supDuplicaAspas(Trim(mskdscSiglaCargo.Text)) & """"
                glbSQL = glbSQL & ", TP_REQ_TCMG = " & Val(cboRequisitoCargo.ItemData(cboRequisitoCargo.ListIndex))
                glbSQL = glbSQL & ", DS_JUSTIFICATIVA_TCMG = """ & supDuplicaAspas(Trim(mskdscJustificativa.Text)) & """"
                If strrecuperarValorCargoAgentePolitico <> "" Then
                    glbSQL = glbSQL & ", TIPO_CARGO_AGENTE_POLITICO = """ & supDuplicaAspas(strrecuperarValorCargoAgentePolitico) & """"
                Else
                    glbSQL = glbSQL & ", TIPO_CARGO_AGENTE_POLITICO = null"
                End If
                ' The UPDATE targets every row with this CD_CARGO_GP, using the same Val
                ' conversion as the INSERT.
                glbSQL = glbSQL & " WHERE CD_CARGO_GP = " & Val(parParametros.FieldByName("CdCargo").AsString)

            End If

            ' The INSERT or UPDATE is run with the commandSQL kind, unlike the snapShot kind used
            ' for the reads. A False result from supCreateRecordset makes Gravar return False.
            If Not supCreateRecordset(
                glbSQL,
                0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.commandSQL,
                glbPlataforma) Then

                Gravar = False

            End If

            ' Leaves before the label so that a successful write keeps Gravar = True.
            Exit Function

        End If

' This label is reached both by runtime errors and by a failed justification check.
RecordsetError:

        Gravar = False

    End Function

    ''' <summary>
    ''' Deletes the rows for this CdCargo. It returns True unless supCreateRecordset reports failure
    ''' or a runtime error jumps to RecordsetError.
    ''' </summary>
    Private Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Excluir = True

        On Error GoTo RecordsetError

        glbSQL = "DELETE * FROM TCMG_Cargo_GP WHERE CD_CARGO_GP = " & Val(parParametros.FieldByName("CdCargo").AsString)

        If Not supCreateRecordset(
            glbSQL,
            0,
            glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.commandSQL,
            glbPlataforma) Then

            Excluir = False

        End If

        Exit Function

RecordsetError:

        Excluir = False

    End Function

    ''' <summary>
    ''' Puts every combo back on its blank index 0 and hides both dependent pairs. This matches the
    ''' state that Gravar treats as "nothing chosen".
    ''' </summary>
    Private Sub LimparForm() Implements ITriggerTCE.LimparForm
        cbosglCargo.ListIndex = 0
        mskdscSiglaCargo.Clear()
        cboRequisitoCargo.ListIndex = 0

        lblJustificativa.Visible = False
        mskdscJustificativa.Visible = False
        mskdscJustificativa.Text = ""

        cboTipoCargoAgentePolitico.Visible = False
        lblTipoCargoAgentePolitico.Visible = False
        cboTipoCargoAgentePolitico.ListIndex = 0
    End Sub

    ''' <summary>
    ''' The checks run in order and stop at the first failure. Each failing branch switches to a
    ''' tab, shows the same required-field message and sends the focus back to the field that
    ''' failed. The method returns True only when validarCampoDescricaoCargo also passes.
    ''' </summary>
    Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

        '-- Inicialização

        ValidarCampos = False

        If Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) < 1 Then
            picTabs.Tab = 2
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONEXCLAMATION)
            supVoltaCampo(cbosglCargo)

        ElseIf Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 99 AndAlso Trim(mskdscSiglaCargo.Text) = "" Then
            picTabs.Tab = currentTabIndex
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONEXCLAMATION)
            supVoltaCampo(mskdscSiglaCargo)

        ElseIf Val(cboRequisitoCargo.ItemData(cboRequisitoCargo.ListIndex)) < 1 Then
            picTabs.Tab = currentTabIndex
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONEXCLAMATION)
            supVoltaCampo(cboRequisitoCargo)

        ElseIf validarCampoDescricaoCargo() Then

            ValidarCampos = True

        End If

    End Function

    ''' <summary>
    ''' Only applies when the type of cargo is 6. It fails both when no agent type is selected
    ''' (ListIndex -1) and when the blank entry (ItemData 0) is selected.
    ''' </summary>
    Public Function validarCampoDescricaoCargo() As Boolean

        validarCampoDescricaoCargo = True

        If cboTipoCargoAgentePolitico.ListIndex = -1 And Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 Then
            picTabs.Tab = currentTabIndex
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONEXCLAMATION)
            supVoltaCampo(cboTipoCargoAgentePolitico)
            validarCampoDescricaoCargo = False
        ElseIf Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 And Val(cboTipoCargoAgentePolitico.ItemData(cboTipoCargoAgentePolitico.ListIndex)) = 0 Then
            picTabs.Tab = currentTabIndex
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_ICONEXCLAMATION)
            supVoltaCampo(cboTipoCargoAgentePolitico)
            validarCampoDescricaoCargo = False
        End If

    End Function

    ''' <summary>
    ''' Turns the agent-type ItemData into the three-letter code stored in
    ''' TIPO_CARGO_AGENTE_POLITICO. Any value outside 1 to 11, including 0, gives "".
    ''' </summary>
    Private Function recuperarValorCargoAgentePolitico(ByVal Valor As Short) As String
        recuperarValorCargoAgentePolitico = ""

        Select Case Valor
            Case 1
                recuperarValorCargoAgentePolitico = "GOV"
            Case 2
                recuperarValorCargoAgentePolitico = "VGO"
            Case 3
                recuperarValorCargoAgentePolitico = "PRE"
            Case 4
                recuperarValorCargoAgentePolitico = "VPR"
            Case 5
                recuperarValorCargoAgentePolitico = "SCM"
            Case 6
                recuperarValorCargoAgentePolitico = "PAS"
            Case 7
                recuperarValorCargoAgentePolitico = "VPA"
            Case 8
                recuperarValorCargoAgentePolitico = "DEE"
            Case 9
                recuperarValorCargoAgentePolitico = "PCA"
            Case 10
                recuperarValorCargoAgentePolitico = "VPC"
            Case 11
                recuperarValorCargoAgentePolitico = "VER"
        End Select
    End Function

    ''' <summary>
    ''' The reverse of recuperarValorCargoAgentePolitico. An unknown code gives 0, which selects the
    ''' blank entry.
    ''' </summary>
    Private Function recuperarIdCargoAgentePolitico(ByVal Valor As String) As Int16
        recuperarIdCargoAgentePolitico = 0

        Select Case Valor
            Case "GOV"
                recuperarIdCargoAgentePolitico = 1
            Case "VGO"
                recuperarIdCargoAgentePolitico = 2
            Case "PRE"
                recuperarIdCargoAgentePolitico = 3
            Case "VPR"
                recuperarIdCargoAgentePolitico = 4
            Case "SCM"
                recuperarIdCargoAgentePolitico = 5
            Case "PAS"
                recuperarIdCargoAgentePolitico = 6
            Case "VPA"
                recuperarIdCargoAgentePolitico = 7
            Case "DEE"
                recuperarIdCargoAgentePolitico = 8
            Case "PCA"
                recuperarIdCargoAgentePolitico = 9
            Case "VPC"
                recuperarIdCargoAgentePolitico = 10
            Case "VER"
                recuperarIdCargoAgentePolitico = 11
        End Select
    End Function

    ''' <summary>
    ''' Reads the current glbSnapShot row, so it must only be called while that recordset is open
    ''' and not at EOF, as Ler does.
    ''' </summary>
    Private Sub MostrarCamposCargoAgentePolitico()

        If glbSnapShot("CD_SIGLA_TCMG").Value = 6 Then
            cboTipoCargoAgentePolitico.Visible = True
            lblTipoCargoAgentePolitico.Visible = True

            ' A null stored code selects the blank entry. A known code is used directly as
            ' ListIndex, because positions equal ItemData in this combo.
            If Not IsNull(glbSnapShot("TIPO_CARGO_AGENTE_POLITICO").Value) Then
                cboTipoCargoAgentePolitico.ListIndex = recuperarIdCargoAgentePolitico(glbSnapShot("TIPO_CARGO_AGENTE_POLITICO").Value)
            Else
                cboTipoCargoAgentePolitico.ListIndex = 0
            End If
        Else
            cboTipoCargoAgentePolitico.Visible = False
            lblTipoCargoAgentePolitico.Visible = False
            cboTipoCargoAgentePolitico.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Adds one tab at the end, fits all tabs in a single row, gives the new tab its caption,
    ''' selects it and remembers its index. Example: a control with 3 tabs goes to 4, and the new
    ''' tab and currentTabIndex are both 3.
    ''' </summary>
    Public Sub IncluirNovaAba(parForm As VB6Form)
        picTabs = parForm.Controls6("picTabs")
        With picTabs
            .Tabs += 1
            .TabsPerRow = .Tabs
            .TabCaption(.Tabs - 1) = "Informações para o TCE"
            .Tab = .Tabs - 1
            currentTabIndex = .Tabs - 1
        End With
    End Sub

    ''' <summary>
    ''' Required by ITriggerTCE. This trigger always allows inserting and deleting grid rows.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    ''' <summary>
    ''' Required by ITriggerTCE. Deletion is never blocked here.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    ''' <summary>
    ''' Required by ITriggerTCE. It does no work and always reports success.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Required by ITriggerTCE. It always returns 0.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
'--- fim
