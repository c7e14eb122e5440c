' Adds an extra "Informações para o TCE" tab to a host form, builds its cargo controls at runtime,
' and keeps them in step with one TCMG_VINCULO row keyed by the form's cdVinculoEmpregaticio
' value. Init must run first, because every other member uses the controls it creates. Ler, Gravar
' and Excluir talk to the database through supCreateRecordset, which leaves query results in the
' shared glbSnapShot and uses the shared glbSQL text. The second combo, for the political-agent
' cargo type, is shown only when the first combo's ItemData is 6. It is stored as a three-letter
' code that the two recuperar functions convert to and from its list position.
Imports SULibrary.modSUSQL
Imports SULibrary
Imports VBLibrary
Imports System.Windows.Forms

Partial Public Class clsTriggerTCEMGVinculoEmpresa
    Implements ITriggerTCE

    ''' <summary>
    ''' Height handed back to the host through HeightCamposTCE.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents picTCE As TabPage
    Private WithEvents lblsglCargo As VB6Label
    Private WithEvents cbosglCargo As VB6ComboBox
    Private WithEvents lbldscSiglaCargo As VB6Label
    Private WithEvents mskdscSiglaCargo As SUControls.SUMask
    Private WithEvents lblTipoCargoAgentePolitico As VB6Label
    Private WithEvents cboTipoCargoAgentePolitico As VB6ComboBox
    Private WithEvents picTabs As SUControls.SUTab
    Private WithEvents panelGeral As VB6PictureBox

    ''' <summary>
    ''' Backing field for glfclseSocialValida, which creates the object on first read.
    ''' </summary>
    Private glfclseSocialValida_lazy As clseSocialValida

    Private WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' Index of the tab added by IncluirNovaAba, so validation can bring the user back to it.
    ''' </summary>
    Dim currentTabIndex As Short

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
    ''' Implemented as a no-op: this trigger reacts to no host events.
    ''' </summary>
    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento

    End Sub

    ''' <summary>
    ''' Zeroing KeyAscii discards every keystroke, so the combo can only be changed by picking from
    ''' its list.
    ''' </summary>
    Private Sub cbosglCargo_KeyPress(ByRef KeyAscii As Short) Handles cbosglCargo.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub cboTipoCargoAgentePolitico_KeyPress(ByRef KeyAscii As Short) Handles cboTipoCargoAgentePolitico.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub mskdscSiglaCargo_Leave() Handles mskdscSiglaCargo.Leave
        supValidaCampo(mskdscSiglaCargo)
    End Sub

    ''' <summary>
    ''' ItemData 6 is "APO - Agente político", the only cargo that needs the extra combo. Any other
    ''' filled choice hides that combo and resets it to the blank entry at index 0, so a stale agent
    ''' type is not saved later.
    ''' </summary>
    Private Sub cbosglCargo_Leave() Handles cbosglCargo.Leave

        If supValidaCampo(cbosglCargo) Then
            If supCampoPreenchido(cbosglCargo) Then
                If Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 Then
                    cboTipoCargoAgentePolitico.Visible = True
                    lblTipoCargoAgentePolitico.Visible = True
                Else
                    cboTipoCargoAgentePolitico.Visible = False
                    lblTipoCargoAgentePolitico.Visible = False
                    cboTipoCargoAgentePolitico.ListIndex = 0
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Order matters here: IncluirNovaAba must run before SelectedTab is read, because it selects
    ''' the new tab. That makes picTCE the container for every control created below.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

        FORM_ME = parForm
        IncluirNovaAba(FORM_ME)
        panelGeral = parForm.Controls6("panelGeral")


        picTCE = picTabs.SelectedTab

        lblsglCargo = parForm.Controls6.Add("VB.Label", "lblsglCargo", picTCE)
        With lblsglCargo
            .Caption = "Tipo de Cargo/Função/Emprego:"
            .Alignment = 1
            .Top = 150
            .Left = 580
            .Width = 3000
            .Height = 255
            .Visible = True
        End With

        cbosglCargo = parForm.Controls6.Add("VB.ComboBox", "cbosglCargo", picTCE)
        With cbosglCargo
            .Top = 130
            .Left = 3600
            .Width = 4400
            .Enabled = True
            .Visible = True

            ' The blank entry at index 0 has ItemData 0, which ValidarCampos treats as "not
            ' chosen". Each later entry's ItemData equals its list position.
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

            ' These captions use an en dash, unlike the hyphen in the entries above.
            .AddItem("AGH – Agente Honorifico")
            .ItemData(.NewIndex) = 9

            .AddItem("EST – Estagiário/Aluno aprendiz")
            .ItemData(.NewIndex) = 10

        End With


        ' Starts hidden; only cbosglCargo_Leave or MostrarCamposCargoAgentePolitico make this
        ' label and its combo visible.
        lblTipoCargoAgentePolitico = parForm.Controls6.Add("VB.Label", "lblTipoCargoAgentePolitico", picTCE)
        With lblTipoCargoAgentePolitico
            .Caption = "Descrição do Tipo de Cargo do Agente Político:"
            .Alignment = 1
            .Top = 610
            .Width = 3530
            .Height = 255
            .Visible = False
        End With


        cboTipoCargoAgentePolitico = parForm.Controls6.Add("VB.ComboBox", "cboTipoCargoAgentePolitico", picTCE)
        With cboTipoCargoAgentePolitico
            .Visible = False
            .Appearance = 0
            .Top = 580
            .Left = 3600
            .Width = 4400
            .Enabled = True

            ' Entries are added so that ItemData equals ListIndex, from blank 0 to VER 11.
            ' recuperarIdCargoAgentePolitico depends on this when it writes an id straight into
            ' ListIndex.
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

        mskdscSiglaCargo = parForm.Controls6.Add("suMask.ocxMask", "mskdscSiglaCargo", picTCE)
        With mskdscSiglaCargo
            .Top = 1030
            .Left = 3600
            .Width = 6200
            .Height = 1275
            .Enabled = True
            .Visible = True
            .Caption = "Descrição do Tipo de Cargo/Função/Emprego:"
            ' Limits the free-text description to 150 characters.
            .MaxLength = 150
            .MultiLine = True
            .Text = ""
        End With

    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Val turns the host's cdVinculoEmpregaticio string into a number before it is joined into the
    ''' SQL. A non-numeric value therefore queries code 0.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        glbSQL = ""
        glbSQL = glbSQL & "  SELECT TCMG_VINCULO.*  "
        glbSQL = glbSQL & " FROM TCMG_VINCULO  "
        glbSQL = glbSQL & " WHERE TCMG_VINCULO.Cd_Vinculo = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' The form is cleared before the row is checked, so a link with no TCMG_VINCULO row shows
        ' blank, default fields.
        ITriggerTCE_LimparForm()

        If glbSnapShot.EOF = False Then

            If IsNothing(cbosglCargo) = False Then
                ' The combo is selected by matching ItemData against the stored CD_SIGLA_TCMG, not
                ' by list position.
                glfclseSocialValida.DefinirComboBoxIndexPorItemData(cbosglCargo, CStr(glbSnapShot!CD_SIGLA_TCMG.Value))
                mskdscSiglaCargo.Text = CStr(glbSnapShot!DS_SIGLA_TCMG.Value)
                ' Reads glbSnapShot itself, so it has to run before the recordset is closed below.
                MostrarCamposCargoAgentePolitico()
            End If

        End If

        glbSnapShot.Close()
    End Sub

    Private Function ITriggerTCE_Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica

        ' Always passes; field checks live in ValidarCampos instead.
        ITriggerTCE_Critica = True

    End Function

    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar

        Dim siglaTipoCargoAgentePolitico As String = ""

        ITriggerTCE_Gravar = True

        On Error GoTo GRAVAR_ERROR_HANDLER

        ' For an update, the row is looked up first. If none exists, parIncluir is switched to
        ' True so that the save becomes an INSERT. If the lookup itself fails, the save jumps to
        ' the failure label.
        If parIncluir = False Then

            glbSQL = "SELECT * FROM TCMG_VINCULO WHERE CD_VINCULO = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                Screen6.MousePointer = 0
                GoTo GRAVAR_ERROR_HANDLER
            End If

            If glbSnapShot.EOF Then
                parIncluir = True
            End If

        End If

        ' The agent-type ItemData is mapped to its code, for example 3 gives "PRE". The blank
        ' entry gives an empty string, which the statements below write as SQL NULL.
        siglaTipoCargoAgentePolitico = recuperarValorCargoAgentePolitico(CShort(Val(cboTipoCargoAgentePolitico.ItemData(cboTipoCargoAgentePolitico.ListIndex))))

        Dim parSQL = String.Empty

        If (parIncluir) Then

            ' The description has each single quote doubled, so "D'Ávila" is sent as 'D''Ávila'.
            ' Numeric values are inlined through Val.
            parSQL = String.Format("INSERT INTO TCMG_VINCULO ( 
                 CD_VINCULO, 
                 CD_SIGLA_TCMG,  
                 DS_SIGLA_TCMG, 
                 TIPO_CARGO_AGENTE_POLITICO)
            VALUES ({0},
                    {1},
                    '{2}',
                    {3}
                    )", Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString),
           Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)),
           Replace(Trim(mskdscSiglaCargo.Text), "'", "''"),
           If((String.IsNullOrEmpty(siglaTipoCargoAgentePolitico)), "NULL", "'" & siglaTipoCargoAgentePolitico & "'"))

        Else

            parSQL = String.Format("UPDATE TCMG_VINCULO SET 
             CD_SIGLA_TCMG = {0},
            DS_SIGLA_TCMG = '{1}',
            TIPO_CARGO_AGENTE_POLITICO = {2}
            WHERE CD_VINCULO = {3}", Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)),
               Replace(Trim(mskdscSiglaCargo.Text), "'", "''"),
               If((String.IsNullOrEmpty(siglaTipoCargoAgentePolitico)), "NULL", "'" & siglaTipoCargoAgentePolitico & "'"),
               Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString))

        End If

        ' When the statement runs, the outer comparison is true and the function exits with the
        ' True set earlier. Otherwise control falls into the label below and the function returns
        ' False. Runtime errors reach the same label through On Error.
        If (Not supCreateRecordset(parSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExec, glbPlataforma)) = 0 Then Exit Function

GRAVAR_ERROR_HANDLER:
        ITriggerTCE_Gravar = False

    End Function

    Private Function ITriggerTCE_Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

        ITriggerTCE_Excluir = True

        On Error GoTo EXCLUIR_ERROR_HANDLER

        ' Removes the TCMG_VINCULO row for this link. It uses the same success and failure pattern
        ' as Gravar.
        glbSQL = "DELETE FROM TCMG_VINCULO WHERE CD_VINCULO = " & Val(parParametros.FieldByName("cdVinculoEmpregaticio").AsString)

        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExec, glbPlataforma)) = 0 Then Exit Function

EXCLUIR_ERROR_HANDLER:
        ITriggerTCE_Excluir = False

    End Function

    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm

        ' Resets both combos to their blank index-0 entries and hides the agent-type pair,
        ' matching the state Init leaves them in.
        cbosglCargo.ListIndex = 0

        mskdscSiglaCargo.Clear()

        cboTipoCargoAgentePolitico.Visible = False
        lblTipoCargoAgentePolitico.Visible = False
        cboTipoCargoAgentePolitico.ListIndex = 0


    End Sub

    ''' <summary>
    ''' Checks run in order, and the first failure shows a message, refocuses the field and returns
    ''' False. A blank cargo, ItemData below 1, selects tab index 2 rather than currentTabIndex. The
    ''' political-agent check runs only once a cargo is chosen.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Dim fValid As Boolean = False

        If Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) < 1 Then
            picTabs.Tab = 2
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cbosglCargo)
            GoTo ValidarCampos_Exit
        End If


        If Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 99 = True Then
            If Trim(mskdscSiglaCargo.Text) = "" = True Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskdscSiglaCargo)
                GoTo ValidarCampos_Exit
            End If
        End If

        If validarCampoDescricaoCargo() Then
            fValid = True
        End If

ValidarCampos_Exit:

        ValidarCampos = fValid

    End Function

    ''' <summary>
    ''' For cargo 6, the agent type must be a real entry. No selection (ListIndex -1) and the blank
    ''' entry (ItemData 0) are both rejected. Any other cargo always passes.
    ''' </summary>
    Public Function validarCampoDescricaoCargo() As Boolean
        Dim parRetorno As Boolean = True

        If cboTipoCargoAgentePolitico.ListIndex = -1 And Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTipoCargoAgentePolitico)
            parRetorno = False
        ElseIf Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 And Val(cboTipoCargoAgentePolitico.ItemData(cboTipoCargoAgentePolitico.ListIndex)) = 0 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTipoCargoAgentePolitico)
            parRetorno = False
        End If
        Return parRetorno

    End Function

    ''' <summary>
    ''' Numbers outside 1–11, including 0, fall through and return "".
    ''' </summary>
    Private Function recuperarValorCargoAgentePolitico(Valor As Short) As String
        Dim parSigla As String = ""

        Select Case Valor
            Case 1
                parSigla = "GOV"
            Case 2
                parSigla = "VGO"
            Case 3
                parSigla = "PRE"
            Case 4
                parSigla = "VPR"
            Case 5
                parSigla = "SCM"
            Case 6
                parSigla = "PAS"
            Case 7
                parSigla = "VPA"
            Case 8
                parSigla = "DEE"
            Case 9
                parSigla = "PCA"
            Case 10
                parSigla = "VPC"
            Case 11
                parSigla = "VER"

        End Select

        Return parSigla

    End Function

    ''' <summary>
    ''' Unknown or empty codes give 0, which selects the blank entry when used as a ListIndex.
    ''' </summary>
    Private Function recuperarIdCargoAgentePolitico(Valor As String) As Short
        Dim idCargoAgentePolitico As Short = 0
        Select Case Valor
            Case "GOV"
                idCargoAgentePolitico = 1
            Case "VGO"
                idCargoAgentePolitico = 2
            Case "PRE"
                idCargoAgentePolitico = 3
            Case "VPR"
                idCargoAgentePolitico = 4
            Case "SCM"
                idCargoAgentePolitico = 5
            Case "PAS"
                idCargoAgentePolitico = 6
            Case "VPA"
                idCargoAgentePolitico = 7
            Case "DEE"
                idCargoAgentePolitico = 8
            Case "PCA"
                idCargoAgentePolitico = 9
            Case "VPC"
                idCargoAgentePolitico = 10
            Case "VER"
                idCargoAgentePolitico = 11

        End Select

        Return idCargoAgentePolitico
    End Function

    ''' <summary>
    ''' Expects glbSnapShot to be open and positioned on a row. When the stored cargo is 6, the pair
    ''' is shown and the saved code, for example "VER", selects list position 11. A NULL code
    ''' selects the blank entry.
    ''' </summary>
    Private Sub MostrarCamposCargoAgentePolitico()

        If glbSnapShot!CD_SIGLA_TCMG.Value = 6 Then

            cboTipoCargoAgentePolitico.Visible = True
            lblTipoCargoAgentePolitico.Visible = True

            If Not IsNull(glbSnapShot!TIPO_CARGO_AGENTE_POLITICO.Value) Then
                cboTipoCargoAgentePolitico.ListIndex = recuperarIdCargoAgentePolitico(CStr(glbSnapShot!TIPO_CARGO_AGENTE_POLITICO.Value))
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
    ''' Grows the host tab strip by one and keeps every tab on a single row. The new last tab gets
    ''' its caption and is made active, and its index is remembered for validation.
    ''' </summary>
    Public Sub IncluirNovaAba(ByVal parForm As VB6Form)
        picTabs = parForm.Controls6("picTabs")
        picTabs.Tabs = picTabs.Tabs + 1
        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"
        picTabs.Tab = picTabs.Tabs - 1

        currentTabIndex = picTabs.Tabs - 1

    End Sub

    ''' <summary>
    ''' This trigger places no limits on grid edits, deletions or interval loading. It reports no
    ''' leave type, returning 0.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
