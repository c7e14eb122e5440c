' Adds a tab to a host form for cargo records, builds combo boxes and masked text fields on it at
' run time, and keeps them in step with one row of the TCEESCargoGP table per CdCargo. The host
' drives it through the ITriggerTCE members. Init must come first, since it creates the tab and
' every control the other members touch. Ler then loads the row for a cargo, Critica checks the
' entries, and Gravar or Excluir write or remove the row. Combo codes are written from ItemData,
' while Ler maps stored codes back to list positions. The shared state is the tab index captured
' at Init and the cargo code captured in Ler, which the Leave handlers use to decide whether a
' field is required.
Imports SULibrary

Partial Public Class clsTriggerTCEESCargo
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE to the host; nothing else in this class reads it.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' Tab page that parents every control created in Init. It is taken from picTabs.SelectedTab
    ''' right after IncluirNovaAba selects the new tab, so it is Nothing until Init has run.
    ''' </summary>
    Dim WithEvents picTCE As TabPage

    ''' <summary>
    ''' Each field is a label plus a combo or mask pair created in Init. WithEvents lets the
    ''' KeyDown, KeyPress and Leave handlers below attach to controls that exist only after
    ''' Controls6.Add returns them.
    ''' </summary>
    Dim WithEvents lblTipoAtividadeSAGRES As VBLibrary.VB6Label
    Dim WithEvents cboTipoAtividadeSAGRES As VBLibrary.VB6ComboBox

    Dim WithEvents lblTipoAtividadeIN As VBLibrary.VB6Label
    Dim WithEvents cboTipoAtividadeIN As VBLibrary.VB6ComboBox

    Dim WithEvents lblEscolaridadeMinima As VBLibrary.VB6Label
    Dim WithEvents cboEscolaridadeMinima As VBLibrary.VB6ComboBox

    Dim WithEvents lblRegimeJuridico As VBLibrary.VB6Label
    Dim WithEvents cboRegimeJuridico As VBLibrary.VB6ComboBox

    Dim WithEvents lblAcumulaCargo As VBLibrary.VB6Label
    Dim WithEvents cboAcumulaCargo As VBLibrary.VB6ComboBox

    Dim WithEvents lblTipoAcumulaCargo As VBLibrary.VB6Label
    Dim WithEvents cboTipoAcumulaCargo As VBLibrary.VB6ComboBox

    ''' <summary>
    ''' Free-text field for the legal base URL. Init caps it at 1000 characters, and Critica rejects
    ''' it when it is blank after Trim.
    ''' </summary>
    Dim WithEvents mskdscUrlBaseLegal As SUControls.SUMask
    Dim WithEvents lblUrlBaseLegal As VBLibrary.VB6Label

    Dim WithEvents lblTipoPublicacao As VBLibrary.VB6Label
    Dim WithEvents cboTipoPublicacao As VBLibrary.VB6ComboBox

    Dim WithEvents lblTipoBaseLegal As VBLibrary.VB6Label
    Dim WithEvents cboTipoBaseLegal As VBLibrary.VB6ComboBox

    ''' <summary>
    ''' Free-text area of training, capped at 250 characters in Init and required by Critica.
    ''' </summary>
    Dim WithEvents mskdscAreaFormacao As SUControls.SUMask
    Dim WithEvents lblAreaFormacao As VBLibrary.VB6Label

    ''' <summary>
    ''' Free-text qualification field, also capped at 250 characters and required by Critica.
    ''' </summary>
    Dim WithEvents mskdscHabilitacaoInvestidura As SUControls.SUMask
    Dim WithEvents lblHabilitacaoInvestidura As VBLibrary.VB6Label

    ''' <summary>
    ''' The host form's tab strip, looked up by name in IncluirNovaAba. Every validation failure
    ''' sets its Tab back to currentTabIndex so that the flagged field is on the visible page.
    ''' </summary>
    Dim WithEvents picTabs As SUControls.SUTab
    ''' <summary>
    ''' Host panels fetched by name in Init. picDados is resized together with the form and the tab
    ''' strip.
    ''' </summary>
    Dim WithEvents picDados As VBLibrary.VB6PictureBox
    Dim WithEvents picFuncoes As VBLibrary.VB6PictureBox

    ''' <summary>
    ''' Zero-based index of the tab added by IncluirNovaAba. For example, a host with 3 tabs gets a
    ''' fourth at index 3, and every validation failure switches back to index 3 before showing its
    ''' message.
    ''' </summary>
    Dim currentTabIndex As Short
    ''' <summary>
    ''' Host form passed to Init, kept so that controls can be added to it and its height adjusted.
    ''' </summary>
    Dim WithEvents FORM_ME As VBLibrary.VB6Form
    ''' <summary>
    ''' Cargo code captured by Ler; the Leave handlers look up DtDesativacao with it. It stays 0
    ''' until Ler runs. Because it is a Short, a Val result outside the Short range raises an
    ''' overflow when assigned.
    ''' </summary>
    Dim locCdCargo As Short

    ''' <summary>
    ''' Setting KeyCode to 0 discards the key, and the paired KeyPress handler does the same with
    ''' KeyAscii. The list therefore cannot be typed into, and a value can only come from picking an
    ''' item. This keeps ListIndex pointing at a real item for the ItemData lookups in Gravar.
    ''' </summary>
    Private Sub cboEscolaridadeMinima_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboEscolaridadeMinima.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboEscolaridadeMinima_KeyPress(ByRef KeyAscii As Short) Handles cboEscolaridadeMinima.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Same keyboard block as the other combos, applied here to cboRegimeJuridico.
    ''' </summary>
    Private Sub cboRegimeJuridico_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboRegimeJuridico.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboRegimeJuridico_KeyPress(ByRef KeyAscii As Short) Handles cboRegimeJuridico.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Keyboard block for both accumulation combos, so that their ListIndex values always name a
    ''' listed item.
    ''' </summary>
    Private Sub cboAcumulaCargo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboAcumulaCargo.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboTipoAcumulaCargo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoAcumulaCargo.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboAcumulaCargo_KeyPress(ByRef KeyAscii As Short) Handles cboAcumulaCargo.KeyPress
        KeyAscii = 0
    End Sub
    Private Sub cboTipoAcumulaCargo_KeyPress(ByRef KeyAscii As Short) Handles cboTipoAcumulaCargo.KeyPress
        KeyAscii = 0
    End Sub
    ''' <summary>
    ''' Keyboard block for the IN activity type.
    ''' </summary>
    Private Sub cboTipoAtividadeIN_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoAtividadeIN.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboTipoAtividadeIN_KeyPress(ByRef KeyAscii As Short) Handles cboTipoAtividadeIN.KeyPress
        KeyAscii = 0
    End Sub
    ''' <summary>
    ''' Keyboard block for the legal-base type, whose ItemData does not always equal its position.
    ''' </summary>
    Private Sub cboTipoBaseLegal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoBaseLegal.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboTipoBaseLegal_KeyPress(ByRef KeyAscii As Short) Handles cboTipoBaseLegal.KeyPress
        KeyAscii = 0
    End Sub
    ''' <summary>
    ''' Keyboard block for the publication type, which has the same non-matching 'Outros' code as
    ''' the legal-base list.
    ''' </summary>
    Private Sub cboTipoPublicacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoPublicacao.KeyDown
        KeyCode = 0
    End Sub
    Private Sub cboTipoPublicacao_KeyPress(ByRef KeyAscii As Short) Handles cboTipoPublicacao.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Looks up the DtDesativacao column of the Cargo row whose CdCargo equals parCdCargo, through
    ''' BuscaDescricao. The result is True only when that lookup returns a non-empty string, meaning
    ''' the cargo has a deactivation date recorded. An empty return yields False.
    ''' </summary>
    Private Function funTipoAtividadeObrigatorio(parCdCargo As String) As Boolean

        Dim locDtDesativacao As String
        Dim locTipoAtividadeObrigatorio As Boolean

        locDtDesativacao = BuscaDescricao("Cargo", parCdCargo, "CdCargo", "DtDesativacao", "")

        locTipoAtividadeObrigatorio = False

        If locDtDesativacao = "" Then
            locTipoAtividadeObrigatorio = False
        Else
            locTipoAtividadeObrigatorio = True
        End If

        funTipoAtividadeObrigatorio = locTipoAtividadeObrigatorio

    End Function
    ''' <summary>
    ''' Checks the field when focus leaves it, but only when supValidaCampo accepts the control and
    ''' the cargo in locCdCargo has an empty DtDesativacao. Index 0 is the blank first item added in
    ''' Init, so a ListIndex below 1 counts as missing. That covers both the blank item and no
    ''' selection at -1.
    ''' </summary>
    Private Sub cboTipoAtividadeSAGRES_Leave() Handles cboTipoAtividadeSAGRES.Leave
        If supValidaCampo(cboTipoAtividadeSAGRES) = True Then
            If Trim(BuscaDescricao("Cargo", Val(locCdCargo), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboTipoAtividadeSAGRES.ListIndex) < 1 Then
                    ' The TCE tab is brought forward before the message, so the control handed to
                    ' supVoltaCampo sits on the visible page.
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboTipoAtividadeSAGRES)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same required-field rule as the SAGRES combo, applied to the legal regime. It is enforced
    ''' only for a cargo without a deactivation date.
    ''' </summary>
    Private Sub cboRegimeJuridico_Leave() Handles cboRegimeJuridico.Leave
        If supValidaCampo(cboRegimeJuridico) = True Then
            If Trim(BuscaDescricao("Cargo", Val(locCdCargo), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboRegimeJuridico.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboRegimeJuridico)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the IN activity type: blank or unselected is refused only while the cargo's
    ''' DtDesativacao is empty.
    ''' </summary>
    Private Sub cboTipoAtividadeIN_Leave() Handles cboTipoAtividadeIN.Leave
        If supValidaCampo(cboTipoAtividadeIN) = True Then
            If Trim(BuscaDescricao("Cargo", Val(locCdCargo), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboTipoAtividadeIN.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboTipoAtividadeIN)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule for minimum schooling, with index 0, the blank item, counting as not chosen.
    ''' </summary>
    Private Sub cboEscolaridadeMinima_Leave() Handles cboEscolaridadeMinima.Leave
        If supValidaCampo(cboEscolaridadeMinima) = True Then
            If Trim(BuscaDescricao("Cargo", Val(locCdCargo), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboEscolaridadeMinima.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboEscolaridadeMinima)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Besides the blank check, index 1 ('Não Acumula') clears the accumulation type back to its
    ''' blank item, so a cargo that does not accumulate never keeps a stale type. For example,
    ''' switching from 'Acumula no mesmo ente' (2) to 'Não Acumula' (1) resets cboTipoAcumulaCargo
    ''' from, say, index 3 to 0.
    ''' </summary>
    Private Sub cboAcumulaCargo_Leave() Handles cboAcumulaCargo.Leave
        If supValidaCampo(cboAcumulaCargo) = True Then
            If Trim(BuscaDescricao("Cargo", Val(locCdCargo), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboAcumulaCargo.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboAcumulaCargo)
                Else
                    If Val(cboAcumulaCargo.ListIndex) = 1 Then  'Não Acumula
                        ' Text is emptied and then ListIndex set to 0, the blank entry created
                        ' first in Init.
                        cboTipoAcumulaCargo.Text = ""
                        cboTipoAcumulaCargo.ListIndex = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The type is required only when an accumulation is actually chosen: this combo's ListIndex
    ''' must be below 1 and cboAcumulaCargo's above 1. AcumulaCargo 3 with type 0 raises the
    ''' message. AcumulaCargo 1 with type 0 passes, and the Else branch forces the type to blank.
    ''' AcumulaCargo 0 with type 0 passes here and is left to the AcumulaCargo check.
    ''' </summary>
    Private Sub cboTipoAcumulaCargo_Leave() Handles cboTipoAcumulaCargo.Leave
        If supValidaCampo(cboTipoAcumulaCargo) = True Then
            If Trim(BuscaDescricao("Cargo", Val(locCdCargo), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboTipoAcumulaCargo.ListIndex) < 1 And Val(cboAcumulaCargo.ListIndex) > 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboTipoAcumulaCargo)
                Else
                    If Val(cboAcumulaCargo.ListIndex) = 1 Then  'Não Acumula
                        cboTipoAcumulaCargo.Text = ""
                        cboTipoAcumulaCargo.ListIndex = 0
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the fields above, the legal-base and publication types are required whatever the
    ''' cargo's deactivation state, since there is no BuscaDescricao test here.
    ''' </summary>
    Private Sub cboTipoBaseLegal_Leave() Handles cboTipoBaseLegal.Leave
        If supValidaCampo(cboTipoBaseLegal) = True Then
            If Val(cboTipoBaseLegal.ListIndex) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(cboTipoBaseLegal)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Publication type follows the same unconditional rule: a ListIndex below 1 sends the user
    ''' back to the combo on the TCE tab.
    ''' </summary>
    Private Sub cboTipoPublicacao_Leave() Handles cboTipoPublicacao.Leave
        If supValidaCampo(cboTipoPublicacao) = True Then
            If Val(cboTipoPublicacao.ListIndex) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(cboTipoPublicacao)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Left empty, so events forwarded by the host have no effect on this tab.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Must run before any other member. It stores the host form, adds and selects the new tab
    ''' through IncluirNovaAba, and creates every label, combo and mask on that tab. The order
    ''' matters because picTCE is read from picTabs.SelectedTab, which is the new tab only because
    ''' IncluirNovaAba has just selected it. Rows are laid out 400 units apart starting at Top 100,
    ''' with each input 20 units above its label.
    ''' </summary>
    Private Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init

        Dim locAlturaExtra As Short

        FORM_ME = parForm
        IncluirNovaAba(FORM_ME)

        ' These host panels are found by these exact names in the host's Controls6 collection.
        picDados = parForm.Controls6.Item("picDados")
        picFuncoes = parForm.Controls6.Item("picFuncoes")
        FORM_ME.Height += locAlturaExtra
        picTabs.Height += locAlturaExtra
        picDados.Height += locAlturaExtra

        '-------------------------------------------------------------
        '|                     A B A   T C E\E S                     |
        '-------------------------------------------------------------
        picTCE = picTabs.SelectedTab

        '-------------------------------------------------------------
        '|                   T I P O   S A G R E S                   |
        '-------------------------------------------------------------
        lblTipoAtividadeSAGRES = parForm.Controls6.Add("VB.Label", "lblTipoAtividadeSAGRES", picTCE)
        ' Labels are right-aligned, 2535 wide from Left 1, so that their text ends just before the
        ' inputs at Left 2550.
        Dim objectLabel As VBLibrary.VB6Label = lblTipoAtividadeSAGRES
        With objectLabel
            .Caption = "Tipo de Atividade SAGRES:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 100
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Every combo starts with a blank item at index 0 holding ItemData 0, which the
        ' validations read as not chosen. Here each later item's ItemData equals its index (1 to
        ' 6), so Ler can assign a stored CD_ATIVIDADETCE straight to ListIndex.
        cboTipoAtividadeSAGRES = parForm.Controls6.Add("VB.ComboBox", "cboTipoAtividadeSAGRES", picTCE)

        With cboTipoAtividadeSAGRES
            .Top = 80
            .Left = 2550
            .Width = 2100
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Atividade comum")
            .ItemData(.NewIndex) = 1
            .AddItem("Professor")
            .ItemData(.NewIndex) = 2
            .AddItem("Policial Civil")
            .ItemData(.NewIndex) = 3
            .AddItem("Policial Militar")
            .ItemData(.NewIndex) = 4
            .AddItem("Bombeiro Militar")
            .ItemData(.NewIndex) = 5
            .AddItem("Profissional da saúde")
            .ItemData(.NewIndex) = 6
        End With

        '-------------------------------------------------------------
        '|                      T I P O   I N                        |
        '-------------------------------------------------------------
        lblTipoAtividadeIN = parForm.Controls6.Add("VB.Label", "lblTipoAtividadeIN", picTCE)
        With lblTipoAtividadeIN
            .Caption = "Tipo de Atividade IN:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 500
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' ItemData again mirrors the position, 0 to 6, which is the pairing Ler depends on when
        ' restoring CD_ATIVIDADEIN.
        cboTipoAtividadeIN = parForm.Controls6.Add("VB.ComboBox", "cboTipoAtividadeIN", picTCE)
        With cboTipoAtividadeIN
            .Top = 480
            .Left = 2550
            .Width = 6300
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Professor")
            .ItemData(.NewIndex) = 1
            .AddItem("Técnico ou científico")
            .ItemData(.NewIndex) = 2
            .AddItem("Cargo ou emprego privativo de profissional de saúde, com profissão regulamentada")
            .ItemData(.NewIndex) = 3
            .AddItem("Magistrado")
            .ItemData(.NewIndex) = 4
            .AddItem("Membro do Ministério Público")
            .ItemData(.NewIndex) = 5
            .AddItem("Outro")
            .ItemData(.NewIndex) = 6
        End With

        '-------------------------------------------------------------
        '|                E S C O L A R I D A D E                      |
        '-------------------------------------------------------------
        lblEscolaridadeMinima = parForm.Controls6.Add("VB.Label", "lblEscolaridadeMinima", picTCE)
        With lblEscolaridadeMinima
            .Caption = "Escolaridade Mínima Exigida:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 900
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Twelve entries, a blank plus eleven levels, with ItemData 0 to 11 matching their
        ' positions. For example, a stored CD_ESCOLARIDADE_MINIMA of 4 reopens as index 4, 'Ensino
        ' médio'.
        cboEscolaridadeMinima = parForm.Controls6.Add("VB.ComboBox", "cboEscolaridadeMinima", picTCE)
        With cboEscolaridadeMinima
            .Top = 880
            .Left = 2550
            .Width = 4100
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Alfabetização")
            .ItemData(.NewIndex) = 1
            .AddItem("Até o 5º ano do ensino fundamental (antiga 4ª série)")
            .ItemData(.NewIndex) = 2
            .AddItem("Ensino fundamental")
            .ItemData(.NewIndex) = 3
            .AddItem("Ensino médio")
            .ItemData(.NewIndex) = 4
            .AddItem("Ensino médio-técnico")
            .ItemData(.NewIndex) = 5
            .AddItem("Ensino Superior")
            .ItemData(.NewIndex) = 6
            .AddItem("Pós-graduação latu sensu")
            .ItemData(.NewIndex) = 7
            .AddItem("Mestrado")
            .ItemData(.NewIndex) = 8
            .AddItem("Doutorado")
            .ItemData(.NewIndex) = 9
            .AddItem("Pós-Doutorado")
            .ItemData(.NewIndex) = 10
            .AddItem("Sem Exigência")
            .ItemData(.NewIndex) = 11
        End With

        '-------------------------------------------------------------
        '|                 R E G I M E   J U R I D I C O             |
        '-------------------------------------------------------------
        lblRegimeJuridico = parForm.Controls6.Add("VB.Label", "lblRegimeJuridico", picTCE)
        With lblRegimeJuridico
            .Caption = "Regime Jurídico:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 1300
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Codes 1 to 6 match their positions. For example, a stored CD_REGIME_JURIDICO of 2
        ' selects 'Celetista'.
        cboRegimeJuridico = parForm.Controls6.Add("VB.ComboBox", "cboRegimeJuridico", picTCE)
        With cboRegimeJuridico
            .Top = 1280
            .Left = 2550
            .Width = 4500
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Estatutário")
            .ItemData(.NewIndex) = 1
            .AddItem("Celetista")
            .ItemData(.NewIndex) = 2
            .AddItem("LOMAN")
            .ItemData(.NewIndex) = 3
            .AddItem("Militar")
            .ItemData(.NewIndex) = 4
            .AddItem("Especial")
            .ItemData(.NewIndex) = 5
            .AddItem("Lei Orgânica Nacional do Ministério Público")
            .ItemData(.NewIndex) = 6
        End With

        '-------------------------------------------------------------
        '|           A C U M U L A   C A R G O / E M P R E G O       |
        '-------------------------------------------------------------
        lblAcumulaCargo = parForm.Controls6.Add("VB.Label", "lblAcumulaCargo", picTCE)
        With lblAcumulaCargo
            .Caption = "Acumulação de Cargo e Emprego:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 1700
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Index 1 is the 'Não Acumula' choice tested by the Leave handlers and by Critica. Indexes
        ' 2 to 5 are the accumulating choices that make cboTipoAcumulaCargo required.
        cboAcumulaCargo = parForm.Controls6.Add("VB.ComboBox", "cboAcumulaCargo", picTCE)
        With cboAcumulaCargo
            .Top = 1680
            .Left = 2550
            .Width = 4500
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Não Acumula")
            .ItemData(.NewIndex) = 1
            .AddItem("Acumula no mesmo ente")
            .ItemData(.NewIndex) = 2
            .AddItem("Acumula em outro ente da esfera Municipal")
            .ItemData(.NewIndex) = 3
            .AddItem("Acumula em outro ente da esfera Estatudal")
            .ItemData(.NewIndex) = 4
            .AddItem("Acumula em outro ente da esfera Federal")
            .ItemData(.NewIndex) = 5
        End With

        '-------------------------------------------------------------
        '|         T I P O   A C U M U L A   C A R G O / E M P R E G O |
        '-------------------------------------------------------------
        lblTipoAcumulaCargo = parForm.Controls6.Add("VB.Label", "lblTipoAcumulaCargo", picTCE)
        With lblTipoAcumulaCargo
            .Caption = "Tipo de Acumulação Legal:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 2100
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Codes 1 to 7 equal their positions, and index 0 is what the 'Não Acumula' branches reset
        ' this combo to.
        cboTipoAcumulaCargo = parForm.Controls6.Add("VB.ComboBox", "cboTipoAcumulaCargo", picTCE)
        With cboTipoAcumulaCargo
            .Top = 2080
            .Left = 2550
            .Width = 7200
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Dois Cargos de Professor")
            .ItemData(.NewIndex) = 1
            .AddItem("Um Cargo de Professor com outro Técnico ou Científico")
            .ItemData(.NewIndex) = 2
            .AddItem("Dois Cargos ou Empregos Privativos de Profissionais de Saúde, com Profissões Regulamentadas")
            .ItemData(.NewIndex) = 3
            .AddItem("Um Cargo de Magistrado com outro de Professor")
            .ItemData(.NewIndex) = 4
            .AddItem("Um membro do Ministério Público com outro de Professor")
            .ItemData(.NewIndex) = 5
            .AddItem("Um mandato de Vereador com qualquer outro Cargo")
            .ItemData(.NewIndex) = 6
            .AddItem("Proventos de Aposentadoria oriundos de Cargos Acumuláveis")
            .ItemData(.NewIndex) = 7
        End With

        '-------------------------------------------------------------
        '|           T I P O   V E I C U L O   P U B L I C A C A O   |
        '-------------------------------------------------------------
        lblTipoPublicacao = parForm.Controls6.Add("VB.Label", "lblTipoPublicacao", picTCE)
        With lblTipoPublicacao
            .Caption = "Tipo de Veículo de Publicação:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 2500
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Here the position-to-code pairing breaks: 'Outros' sits at index 3 but carries ItemData
        ' 9. Gravar writes 9, and Ler translates a stored 9 back to index 3, so any change to this
        ' list must keep both sides in step.
        cboTipoPublicacao = parForm.Controls6.Add("VB.ComboBox", "cboTipoPublicacao", picTCE)
        With cboTipoPublicacao
            .Top = 2480
            .Left = 2550
            .Width = 2250
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Diário oficial")
            .ItemData(.NewIndex) = 1
            .AddItem("Jornal de grande circulação")
            .ItemData(.NewIndex) = 2
            .AddItem("Outros")
            .ItemData(.NewIndex) = 9
        End With

        '-------------------------------------------------------------
        '|                   T I P O   B A S E   L E G A L           |
        '-------------------------------------------------------------
        lblTipoBaseLegal = parForm.Controls6.Add("VB.Label", "lblTipoBaseLegal", picTCE)
        With lblTipoBaseLegal
            .Caption = "Tipo de Base Legal:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 2900
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' 'Outros' is at index 7 with ItemData 9, matched by the 9-to-7 translation in Ler.
        ' Entries 1 to 6 keep ItemData equal to their positions.
        cboTipoBaseLegal = parForm.Controls6.Add("VB.ComboBox", "cboTipoBaseLegal", picTCE)
        With cboTipoBaseLegal
            .Top = 2880
            .Left = 2550
            .Width = 2250
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Lei")
            .ItemData(.NewIndex) = 1
            .AddItem("Decreto")
            .ItemData(.NewIndex) = 2
            .AddItem("Decreto legislativo")
            .ItemData(.NewIndex) = 3
            .AddItem("Resolução")
            .ItemData(.NewIndex) = 4
            .AddItem("Portaria")
            .ItemData(.NewIndex) = 5
            .AddItem("Decisão Judicial")
            .ItemData(.NewIndex) = 6
            .AddItem("Outros")
            .ItemData(.NewIndex) = 9
        End With

        '-------------------------------------------------------------
        '|                   U R L   B A S E   L E G A L             |
        '-------------------------------------------------------------
        lblUrlBaseLegal = parForm.Controls6.Add("VB.Label", "lblUrlBaseLegal", picTCE)
        With lblUrlBaseLegal
            .Caption = "URL Base Legal:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 3300
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' Masks are created through the 'suMask.ocxMask' class name and configured as empty
        ' single-line inputs. MaxLength allows up to 1000 characters for the URL.
        mskdscUrlBaseLegal = parForm.Controls6.Add("suMask.ocxMask", "mskdscUrlBaseLegal", picTCE)
        With mskdscUrlBaseLegal
            .Top = 3280
            .Left = 2550
            .Width = 9200
            .Height = 255
            .Enabled = True
            .Visible = True
            .Caption = ""
            .MaxLength = 1000
            .MultiLine = False
            .Text = ""
        End With

        '-------------------------------------------------------------
        '|                   A R E A   F O R M A C A O               |
        '-------------------------------------------------------------
        lblAreaFormacao = parForm.Controls6.Add("VB.Label", "lblAreaFormacao", picTCE)
        With lblAreaFormacao
            .Caption = "Área de Formação:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 3700
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        ' The area and qualification fields share the 250-character cap and the 7200 width.
        mskdscAreaFormacao = parForm.Controls6.Add("suMask.ocxMask", "mskdscAreaFormacao", picTCE)
        With mskdscAreaFormacao
            .Top = 3680
            .Left = 2550
            .Width = 7200
            .Height = 255
            .Enabled = True
            .Visible = True
            .Caption = ""
            .MaxLength = 250
            .MultiLine = False
            .Text = ""
        End With

        '-------------------------------------------------------------
        '|               H A B I L I T A C A O    I N V E S T        |
        '-------------------------------------------------------------
        lblHabilitacaoInvestidura = parForm.Controls6.Add("VB.Label", "lblHabilitacaoInvestidura", picTCE)
        With lblHabilitacaoInvestidura
            .Caption = "Habilitação para Investidura:"
            .Alignment = VBLibrary.VBRUN.AlignmentConstants.vbRightJustify
            .Top = 4100
            .Left = 1
            .Width = 2535
            .Height = 255
            .Visible = True
        End With

        mskdscHabilitacaoInvestidura = parForm.Controls6.Add("suMask.ocxMask", "mskdscHabilitacaoInvestidura", picTCE)
        With mskdscHabilitacaoInvestidura
            .Top = 4080
            .Left = 2550
            .Width = 7200
            .Height = 255
            .Enabled = True
            .Visible = True
            .Caption = ""
            .MaxLength = 250
            .MultiLine = False
            .Text = ""
        End With

    End Sub

    ''' <summary>
    ''' Keyboard block for the SAGRES combo, matching the other lists; KeyDown below discards
    ''' non-character keys the same way.
    ''' </summary>
    Private Sub cboTipoAtividadeSAGRES_KeyPress(ByRef KeyAscii As Short) Handles cboTipoAtividadeSAGRES.KeyPress
        KeyAscii = 0
    End Sub
    Private Sub cboTipoAtividadeSAGRES_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoAtividadeSAGRES.KeyDown
        KeyCode = 0
    End Sub


    ''' <summary>
    ''' Reports the fixed value of HEIGHT_CAMPOS_TCE to the host on each call.
    ''' </summary>
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Loads the stored TCE data for the cargo in parParametros. It keeps the code in locCdCargo
    ''' for the Leave handlers and queries TCEESCargoGP joined to CARGO, so a row is found only when
    ''' the cargo also exists. It then clears the fields and either copies the row into the controls
    ''' or sets every field to blank.
    ''' </summary>
    Private Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        locCdCargo = Val(parParametros.FieldByName("CdCargo").AsString)

        '------------------------------------------------------------
        '|                B U S C A   A   T A B E L A               |
        '------------------------------------------------------------
        glbSQL = "SELECT TCEESCargoGP.*  "
        glbSQL = glbSQL & " FROM TCEESCargoGP  "
        glbSQL = glbSQL & " INNER JOIN CARGO ON CARGO.CdCargo = TCEESCargoGP.CD_CARGO  "
        glbSQL = glbSQL & " WHERE TCEESCargoGP.CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)

        ' When the query cannot be opened, the mouse pointer is reset and the method returns
        ' early. The controls keep their previous contents, because LimparForm has not yet run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'limpar form 
        LimparForm()

        ' Numeric columns are assigned directly as ListIndex values, relying on ItemData matching
        ' position in the combos built by Init. Null columns fall back to index 0, the blank item.
        ' For example, CD_ACUMULA_CARGO 1 selects 'Não Acumula'.
        If Not glbSnapShot.EOF Then
            '------------------------------------------------------------
            '|                 PREENCHE OS DADOS PARA ALTERAR           |
            '------------------------------------------------------------
            'cboTipoAtividadeSAGRES
            cboTipoAtividadeSAGRES.ListIndex = glbSnapShot("CD_ATIVIDADETCE").Value
            'cboTipoAtividadeIN
            cboTipoAtividadeIN.ListIndex = If(IsNull(glbSnapShot("CD_ATIVIDADEIN").Value), 0, glbSnapShot("CD_ATIVIDADEIN").Value)
            'cboEscolaridadeMinima
            cboEscolaridadeMinima.ListIndex = If(IsNull(glbSnapShot("CD_ESCOLARIDADE_MINIMA").Value), 0, glbSnapShot("CD_ESCOLARIDADE_MINIMA").Value)
            'cboRegimeJuridico
            cboRegimeJuridico.ListIndex = If(IsNull(glbSnapShot("CD_REGIME_JURIDICO").Value), 0, glbSnapShot("CD_REGIME_JURIDICO").Value)
            'cboAcumulaCargo
            cboAcumulaCargo.ListIndex = If(IsNull(glbSnapShot("CD_ACUMULA_CARGO").Value), 0, glbSnapShot("CD_ACUMULA_CARGO").Value)
            'cboTipoAcumulaCargo
            cboTipoAcumulaCargo.ListIndex = If(IsNull(glbSnapShot("TP_ACUMULA_CARGO").Value), 0, glbSnapShot("TP_ACUMULA_CARGO").Value)
            'cboTipoBaseLegal
            If glbSnapShot("CD_TIPO_BASE_LEGAL").Value = 9 Then
                ' A stored code of 9 ('Outros') has no position 9 in this list. It maps to index
                ' 7, where Init placed the item carrying ItemData 9.
                cboTipoBaseLegal.ListIndex = 7
            Else
                cboTipoBaseLegal.ListIndex = If(IsNull(glbSnapShot("CD_TIPO_BASE_LEGAL").Value), 0, glbSnapShot("CD_TIPO_BASE_LEGAL").Value)
            End If
            'cboTipoPublicacao
            If glbSnapShot("CD_TIPO_PUBLICACAO").Value = 9 Then
                ' Same translation for the publication type: a stored 9 becomes index 3, the
                ' 'Outros' entry.
                cboTipoPublicacao.ListIndex = 3
            Else
                cboTipoPublicacao.ListIndex = If(IsNull(glbSnapShot("CD_TIPO_PUBLICACAO").Value), 0, glbSnapShot("CD_TIPO_PUBLICACAO").Value)
            End If
            ' Null text columns become empty strings in the masks.
            mskdscUrlBaseLegal.Text = If(IsNull(glbSnapShot("URL_BASE_LEGAL").Value), "", glbSnapShot("URL_BASE_LEGAL").Value)
            mskdscAreaFormacao.Text = If(IsNull(glbSnapShot("AREA_FORMACAO").Value), "", glbSnapShot("AREA_FORMACAO").Value)
            mskdscHabilitacaoInvestidura.Text = If(IsNull(glbSnapShot("HABILITACAO_INVESTIDURA").Value), "", glbSnapShot("HABILITACAO_INVESTIDURA").Value)
        Else
            ' No row exists for this cargo, so every combo is set to its blank item and every mask
            ' emptied. Critica will then demand each required field before saving.
            cboTipoAtividadeSAGRES.ListIndex = 0
            cboTipoAtividadeIN.ListIndex = 0
            cboEscolaridadeMinima.ListIndex = 0
            cboRegimeJuridico.ListIndex = 0
            cboAcumulaCargo.ListIndex = 0
            cboTipoAcumulaCargo.ListIndex = 0
            cboTipoPublicacao.ListIndex = 0
            cboTipoBaseLegal.ListIndex = 0
            mskdscUrlBaseLegal.Text = ""
            mskdscAreaFormacao.Text = ""
            mskdscHabilitacaoInvestidura.Text = ""
        End If
        ' The global snapshot is closed on both branches, once the values have been copied.
        glbSnapShot.Close()


    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. Each failure brings the TCE tab forward, shows
    ''' the required-field message, passes the control to supVoltaCampo and leaves the function with
    ''' its default False. The SAGRES type and the publication, legal-base and text fields are
    ''' checked for every cargo. The IN type, schooling, regime and accumulation fields are checked
    ''' only when the cargo's DtDesativacao is empty, looked up from parParametros rather than
    ''' locCdCargo.
    ''' </summary>
    Private Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica

        '------------------------------------------------------------
        '|                C R I T I C A   D A   A B A   T C E\E S   |
        '------------------------------------------------------------

        If Val(cboTipoAtividadeSAGRES.ListIndex) < 1 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
            supVoltaCampo(cboTipoAtividadeSAGRES)
        Else
            ' The same DtDesativacao lookup is repeated before each conditional field, each time
            ' with the CdCargo from parParametros.
            If Trim(BuscaDescricao("Cargo", Val(parParametros.FieldByName("CdCargo").AsString), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboTipoAtividadeIN.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboTipoAtividadeIN)
                    Exit Function
                End If
            End If
            If Trim(BuscaDescricao("Cargo", Val(parParametros.FieldByName("CdCargo").AsString), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboEscolaridadeMinima.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboEscolaridadeMinima)
                    Exit Function
                End If
            End If
            If Trim(BuscaDescricao("Cargo", Val(parParametros.FieldByName("CdCargo").AsString), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboRegimeJuridico.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboRegimeJuridico)
                    Exit Function
                End If
            End If
            If Trim(BuscaDescricao("Cargo", Val(parParametros.FieldByName("CdCargo").AsString), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboAcumulaCargo.ListIndex) < 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboAcumulaCargo)
                    Exit Function
                End If
            End If
            ' The accumulation type is required only for an accumulating choice (index above 1).
            ' With 'Não Acumula' this check also resets the type to blank, so Critica can change
            ' the form before Gravar reads it.
            If Trim(BuscaDescricao("Cargo", Val(parParametros.FieldByName("CdCargo").AsString), "CdCargo", "DtDesativacao", "")) = "" Then
                If Val(cboTipoAcumulaCargo.ListIndex) < 1 And Val(cboAcumulaCargo.ListIndex) > 1 Then
                    picTabs.Tab = currentTabIndex
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    supVoltaCampo(cboTipoAcumulaCargo)
                    Exit Function
                Else
                    If Val(cboAcumulaCargo.ListIndex) = 1 Then  'Não Acumula
                        cboTipoAcumulaCargo.Text = ""
                        cboTipoAcumulaCargo.ListIndex = 0
                    End If
                End If
            End If
            ' The publication and legal-base types are checked after the cargo-dependent fields
            ' and apply whether or not the cargo is deactivated.
            If Val(cboTipoPublicacao.ListIndex) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(cboTipoPublicacao)
                Exit Function
            End If

            If Val(cboTipoBaseLegal.ListIndex) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(cboTipoBaseLegal)
                Exit Function
            End If

            ' Text fields count as missing when Trim leaves nothing, so a value made only of
            ' spaces is refused.
            If Trim(mskdscUrlBaseLegal.Text) = "" Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskdscUrlBaseLegal)
                Exit Function
            End If

            If Trim(mskdscAreaFormacao.Text) = "" Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskdscAreaFormacao)
                Exit Function
            End If

            If Trim(mskdscHabilitacaoInvestidura.Text) = "" Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskdscHabilitacaoInvestidura)
                Exit Function
            End If

            ' Reached only after all checks; this is the only place Critica becomes True.
            Critica = True

        End If

        '------------------------------------------------------------

    End Function

    ''' <summary>
    ''' Saves the tab's values for the cargo and returns True unless a recordset call fails or an
    ''' error is raised, in which case trata_erro sets False. For an update, it first checks whether
    ''' TCEESCargoGP already has a row for the CdCargo and switches to an insert when none is found.
    ''' The write happens only when a SAGRES type is selected; with ListIndex 0 the method returns
    ''' True without touching the table.
    ''' </summary>
    Private Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Gravar = True

        ' From here on, any runtime error jumps to trata_erro and turns the result into False.
        On Error GoTo trata_erro

        If parIncluir = False Then

            '------------------------------------------------------------
            '|               V E R I F I C A   E X I S T E N C I A      |
            '------------------------------------------------------------
            glbSQL = "SELECT * FROM TCEESCargoGP WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)

            ' A failure to open the existence query is treated like a runtime error: the pointer
            ' is reset and the method returns False.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenSnapshot, glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                GoTo trata_erro
            End If
            '------------------------------------------------------------
            '|               S E   N A O   E X I S T E                  |
            '------------------------------------------------------------
            If glbSnapShot.EOF = True Then
                ' parIncluir is passed ByVal, so changing it only steers this call.
                parIncluir = True
            End If
        End If

        If cboTipoAtividadeSAGRES.ListIndex > 0 Then
            If parIncluir = True Then
                '------------------------------------------------------------
                '|               I N C L U I                                |
                '------------------------------------------------------------
                glbSQL = "INSERT INTO TCEESCargoGP (  "
                ' The column list order must match the VALUES order built below; CD_ATIVIDADEIN
                ' comes after the accumulation columns in both.
                glbSQL = glbSQL & "     CD_CARGO  "
                glbSQL = glbSQL & "     ,CD_ATIVIDADETCE  "
                glbSQL = glbSQL & "     ,CD_ESCOLARIDADE_MINIMA  "
                glbSQL = glbSQL & "     ,CD_REGIME_JURIDICO "
                glbSQL = glbSQL & "     ,CD_ACUMULA_CARGO "
                glbSQL = glbSQL & "     ,TP_ACUMULA_CARGO "
                glbSQL = glbSQL & "     ,CD_ATIVIDADEIN  "
                glbSQL = glbSQL & "     ,CD_TIPO_PUBLICACAO  "
                glbSQL = glbSQL & "     ,CD_TIPO_BASE_LEGAL  "
                glbSQL = glbSQL & "     ,URL_BASE_LEGAL  "
                glbSQL = glbSQL & "     ,AREA_FORMACAO  "
                glbSQL = glbSQL & "     ,HABILITACAO_INVESTIDURA "
                glbSQL = glbSQL & "     )  "
                glbSQL = glbSQL & " VALUES ("
                ' Each code comes from ItemData at the selected index, not from ListIndex, so
                ' 'Outros' in the publication and legal-base lists is written as 9. For example,
                ' legal-base index 7 writes CD_TIPO_BASE_LEGAL 9, while index 2 writes 2.
                glbSQL = glbSQL & Val(parParametros.FieldByName("CdCargo").AsString)                                        'CD_CARGO
                glbSQL = glbSQL & ", " & Val(cboTipoAtividadeSAGRES.ItemData(cboTipoAtividadeSAGRES.ListIndex))            'CD_ATIVIDADETCE
                glbSQL = glbSQL & ", " & Val(cboEscolaridadeMinima.ItemData(cboEscolaridadeMinima.ListIndex))              'CD_ESCOLARIDADE_MINIMA
                glbSQL = glbSQL & ", " & Val(cboRegimeJuridico.ItemData(cboRegimeJuridico.ListIndex))                       'CD_REGIME_JURIDICO        
                glbSQL = glbSQL & ", " & Val(cboAcumulaCargo.ItemData(cboAcumulaCargo.ListIndex))                           'CD_ACUMULA_CARGO        
                glbSQL = glbSQL & ", " & Val(cboTipoAcumulaCargo.ItemData(cboTipoAcumulaCargo.ListIndex))                   'TP_ACUMULA_CARGO        
                glbSQL = glbSQL & ", " & Val(cboTipoAtividadeIN.ItemData(cboTipoAtividadeIN.ListIndex))                     'CD_ATIVIDADEIN  
                glbSQL = glbSQL & ", " & Val(cboTipoPublicacao.ItemData(cboTipoPublicacao.ListIndex))                       'CD_TIPO_PUBLICACAO  
                glbSQL = glbSQL & ", " & Val(cboTipoBaseLegal.ItemData(cboTipoBaseLegal.ListIndex))                         'CD_TIPO_BASE_LEGAL  
                glbSQL = glbSQL & ", #" & mskdscUrlBaseLegal.Text & "#"                                                     'URL_BASE_LEGAL  
                glbSQL = glbSQL & ", #" & mskdscAreaFormacao.Text & "#"                                                     'AREA_FORMACAO  
                glbSQL = glbSQL & ", #" & mskdscHabilitacaoInvestidura.Text & "#"                                           'HABILITACAO_INVESTIDURA  
                glbSQL = glbSQL & "  ) "

            Else

                '------------------------------------------------------------
                '|               A L T E R A                                |
                '------------------------------------------------------------

                glbSQL = "UPDATE TCEESCargoGP SET "
                ' The update sets the same eleven data columns as the insert, matched on CD_CARGO,
                ' which itself is left unchanged.
                glbSQL = glbSQL & " CD_ATIVIDADETCE = " & Val(cboTipoAtividadeSAGRES.ItemData(cboTipoAtividadeSAGRES.ListIndex))        'CD_ATIVIDADETCE
                glbSQL = glbSQL & " ,CD_ESCOLARIDADE_MINIMA = " & Val(cboEscolaridadeMinima.ItemData(cboEscolaridadeMinima.ListIndex))          'CD_ESCOLARIDADE_MINIMA
                glbSQL = glbSQL & " ,CD_REGIME_JURIDICO = " & Val(cboRegimeJuridico.ItemData(cboRegimeJuridico.ListIndex))                   'CD_REGIME_JURIDICO        
                glbSQL = glbSQL & " ,CD_ACUMULA_CARGO = " & Val(cboAcumulaCargo.ItemData(cboAcumulaCargo.ListIndex))                         'CD_ACUMULA_CARGO        
                glbSQL = glbSQL & " ,TP_ACUMULA_CARGO = " & Val(cboTipoAcumulaCargo.ItemData(cboTipoAcumulaCargo.ListIndex))                 'TP_ACUMULA_CARGO        
                glbSQL = glbSQL & " ,CD_ATIVIDADEIN = " & Val(cboTipoAtividadeIN.ItemData(cboTipoAtividadeIN.ListIndex))                     'CD_ATIVIDADEIN
                glbSQL = glbSQL & " ,CD_TIPO_PUBLICACAO = " & Val(cboTipoPublicacao.ItemData(cboTipoPublicacao.ListIndex))                    'CD_TIPO_PUBLICACAO
                glbSQL = glbSQL & " ,CD_TIPO_BASE_LEGAL = " & Val(cboTipoBaseLegal.ItemData(cboTipoBaseLegal.ListIndex))                      'CD_TIPO_BASE_LEGAL
                glbSQL = glbSQL & " ,URL_BASE_LEGAL = #" & mskdscUrlBaseLegal.Text & "#"                                                      'URL_BASE_LEGAL
                glbSQL = glbSQL & " ,AREA_FORMACAO = #" & mskdscAreaFormacao.Text & "#"                                                      'AREA_FORMACAO
                glbSQL = glbSQL & " ,HABILITACAO_INVESTIDURA = #" & mskdscHabilitacaoInvestidura.Text & "#"                                  'HABILITACAO_INVESTIDURA
                glbSQL = glbSQL & " WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)
            End If

            ' Both statements run through supCreateRecordset with the dynaset type, and a False
            ' return is treated as a failure.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
                GoTo trata_erro
            End If
        End If

        Exit Function
trata_erro:
        ' The shared error exit: every failure path ends here and reports False to the host.
        Gravar = False

    End Function

    ''' <summary>
    ''' Removes the TCEESCargoGP row for the cargo in parParametros. It returns True unless
    ''' supCreateRecordset reports failure or a runtime error reaches trata_erro.
    ''' </summary>
    Private Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Excluir = True
        On Error GoTo trata_erro

        glbSQL = "DELETE * FROM TCEESCargoGP WHERE CD_CARGO = " & Val(parParametros.FieldByName("CdCargo").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbsOpenDynaset, glbPlataforma) Then
            GoTo trata_erro
        End If

        Exit Function
trata_erro:
        Excluir = False

    End Function

    ''' <summary>
    ''' Clears the displayed text of each combo and mask but does not set ListIndex. For that
    ''' reason, Ler follows it with explicit ListIndex assignments on both of its branches.
    ''' </summary>
    Private Sub LimparForm() Implements ITriggerTCE.LimparForm

        '------------------------------------------------------------
        '|                 L I M P A   O S   D A D O S              |
        '------------------------------------------------------------
        cboTipoAtividadeSAGRES.Text = ""
        cboTipoAtividadeIN.Text = ""
        cboEscolaridadeMinima.Text = ""
        cboRegimeJuridico.Text = ""
        cboAcumulaCargo.Text = ""
        cboTipoAcumulaCargo.Text = ""
        cboTipoPublicacao.Text = ""
        cboTipoBaseLegal.Text = ""
        mskdscUrlBaseLegal.Text = ""
        mskdscAreaFormacao.Text = ""
        mskdscHabilitacaoInvestidura.Text = ""

    End Sub

    ''' <summary>
    ''' Accepts unconditionally; the checks for this tab are in Critica and the Leave handlers.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Appends one tab to the host's picTabs and makes it current. TabsPerRow is set to the new
    ''' count so that all tabs stay in one row. Tab indexes are zero-based, so the new tab is Tabs -
    ''' 1. For example, 3 tabs become 4, the caption and selection go to index 3, and
    ''' currentTabIndex becomes 3.
    ''' </summary>
    Public Sub IncluirNovaAba(parForm As VBLibrary.VB6Form)

        picTabs = parForm.Controls6("picTabs")
        picTabs.Tabs = picTabs.Tabs + 1
        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"
        picTabs.Tab = picTabs.Tabs - 1
        currentTabIndex = picTabs.Tabs - 1

    End Sub

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        ' Função usada quando a situacao do cargo é desativado, hoje nao ha
        ' critica alguma a ser feita
        Return True
    End Function

    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        ' Função usada para verificar se pode deletar ou nao uma linha do grid da tela de afastamento
        ' hoje não é necessaria implementar nesse trigger
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        ' Função usada para verificar o cancelamento de intervalos existentes para as datas selecionadas no Afastamento
        ' hoje não é necessaria implementar nesse trigger
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        ' Função usada para identificar os tipos de afastamentos que podem ser escolhidos.
        ' Retorna 0, indicando que nao há seleção
        Return 0
    End Function
End Class
