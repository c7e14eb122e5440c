' Adds a TCE tab to a host cargo form and keeps one TCSPCargoGP row per cargo in step with it.
' Init appends the tab through IncluirNovaAba and builds three combos and two checkboxes on it;
' each combo entry carries a numeric code in ItemData, and the blank entry is coded 0. Ler clears
' the controls and loads the row for the given CdCargo, ValidarCampos rejects any combo left on
' code 0, Gravar inserts or updates from the controls, and Excluir deletes the row. SQL text and
' query results pass through the shared globals glbSQL and glbSnapShot, so each result must be
' read before the next query is built. Init must run before any other member, because it is the
' only place the control fields are set.
Imports System.Windows.Forms
Imports Torravo.GP.clsAtuSaudeAtivExameTCE
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clsTriggerTCESPCargo
    Implements ITriggerTCE
    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE for the host to read.
    ''' </summary>
    Const HEIGHT_CAMPOS_TCE As Short = 400
    Private WithEvents picTCE As TabPage
    Private WithEvents lblRegimeJuridicoCargo As VB6Label
    Private WithEvents cboRegimeJuricidoCargo As VB6ComboBox
    Private WithEvents lblEscolaridadeCargo As VB6Label
    Private WithEvents cboEscolaridadeCargo As VB6ComboBox
    Private WithEvents lblFormaProvimentoCargo As VB6Label
    Private WithEvents cboFormaProvimentoCargo As VB6ComboBox
    Private WithEvents chkConsideraTCE As VB6CheckBox
    Private WithEvents chkQuadroPessoal As VB6CheckBox
    Private WithEvents picTabs As SUTab
    Private WithEvents picDados As VB6PictureBox
    Private WithEvents picFuncoes As VB6PictureBox
    Private glfclseSocialValida_lazy As clseSocialValida
    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' Index of the tab added by IncluirNovaAba, so ValidarCampos can switch back to it before it
    ''' reports a missing field.
    ''' </summary>
    Dim currentTabIndex As Short

    ''' <summary>
    ''' Creates the helper on first read and reuses it afterwards. Ler uses it to select a combo
    ''' entry by its stored code. A value set here replaces the cached instance.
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
    ''' supCampoPreenchido is applied to the combo only when supValidaCampo returns True for it. The
    ''' two other combo Leave handlers follow the same pattern.
    ''' </summary>
    Private Sub cboEscolaridadeCargo_Leave() Handles cboEscolaridadeCargo.Leave
        If SULibrary.supValidaCampo(Me.cboEscolaridadeCargo) = True Then
            Call SULibrary.supCampoPreenchido(cboEscolaridadeCargo)
        End If
    End Sub
    Private Sub cboFormaProvimentoCargo_Leave() Handles cboFormaProvimentoCargo.Leave
        If SULibrary.supValidaCampo(Me.cboFormaProvimentoCargo) = True Then
            Call SULibrary.supCampoPreenchido(cboFormaProvimentoCargo)
        End If
    End Sub
    ''' <summary>
    ''' An unchecked "Considera para o TCE" disables "Gera Quadro de Pessoal". Gravar also forces
    ''' the second box to 0 in that case, so a saved row never has quadro set while considera is
    ''' off.
    ''' </summary>
    Private Sub chkConsideraTCE_Click() Handles chkConsideraTCE.Click
        chkQuadroPessoal.Enabled = chkConsideraTCE.Value <> 0
    End Sub

    Private Sub cboRegimeJuricidoCargo_Leave() Handles cboRegimeJuricidoCargo.Leave
        If SULibrary.supValidaCampo(Me.cboRegimeJuricidoCargo) = True Then
            Call SULibrary.supCampoPreenchido(cboRegimeJuricidoCargo)
        End If
    End Sub

    ''' <summary>
    ''' Has no body, so events passed to this trigger do nothing.
    ''' </summary>
    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        ' Must run before SelectedTab is read, because IncluirNovaAba creates the new tab and
        ' selects it. That makes SelectedTab the new tab, and every control below is parented to
        ' it.
        IncluirNovaAba(FORM_ME)
        picDados = parForm.Controls6("picDados")
        picFuncoes = parForm.Controls6("picFuncoes")
        picTCE = picTabs.SelectedTab
        lblRegimeJuridicoCargo = parForm.Controls6.Add("VB.Label", "lblRegimeJuridicoCargo", picTCE)
        ' Each label's right edge sits at 620 + 2000 = 2620, and its combo starts at 2680. The
        ' label Top is 20 below the combo Top so the two line up on each row, with the rows 400
        ' apart.
        With lblRegimeJuridicoCargo
            .Caption = "Regime Jurídico do Cargo:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 100
            .Left = 620
            .Width = 2000
            .Height = 255
            .Visible = True
        End With
        cboRegimeJuricidoCargo = parForm.Controls6.Add("VB.ComboBox", "cboRegimeJuricidoCargo", picTCE)
        With cboRegimeJuricidoCargo
            .Top = 80
            .Left = 2680
            .Width = 2100
            .Enabled = True
            .Visible = True
            ' The blank entry coded 0 is the "nothing chosen" state. LimparForm selects it, and
            ' ValidarCampos rejects it through its code being below 1.
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("CLT")
            .ItemData(.NewIndex) = 1
            .AddItem("Estatutário")
            .ItemData(.NewIndex) = 2
        End With

        lblEscolaridadeCargo = parForm.Controls6.Add("VB.Label", "lblEscolaridadeCargo", picTCE)
        With lblEscolaridadeCargo
            .Caption = "Escolaridade do Cargo:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 500
            .Left = 620
            .Width = 2000
            .Height = 255
            .Visible = True
        End With
        cboEscolaridadeCargo = parForm.Controls6.Add("VB.ComboBox", "cboEscolaridadeCargo", picTCE)
        With cboEscolaridadeCargo
            .Top = 480
            .Left = 2680
            .Width = 2100
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Sem Alfabetização")
            .ItemData(.NewIndex) = 1
            .AddItem("Alfabetização")
            .ItemData(.NewIndex) = 2
            .AddItem("Ensino Básico")
            .ItemData(.NewIndex) = 3
            .AddItem("Ensino Básico Incompleto")
            .ItemData(.NewIndex) = 4
            .AddItem("Ensino Médio")
            .ItemData(.NewIndex) = 5
            .AddItem("Ensino Técnico")
            .ItemData(.NewIndex) = 6
            .AddItem("Ensino Superior")
            .ItemData(.NewIndex) = 7
            .AddItem("Especialização")
            .ItemData(.NewIndex) = 8
            .AddItem("Mestrado")
            .ItemData(.NewIndex) = 9
            .AddItem("Doutorado")
            .ItemData(.NewIndex) = 10
            .AddItem("Pós-Doutorado")
            .ItemData(.NewIndex) = 11
        End With
        lblFormaProvimentoCargo = parForm.Controls6.Add("VB.Label", "lblFormaProvimentoCargo", picTCE)
        ' This caption is longer, so the label starts at 220 and is 2400 wide. It still ends at
        ' 2620 like the other labels.
        With lblFormaProvimentoCargo
            .Caption = "Forma de Provimento do Cargo:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 900
            .Left = 220
            .Width = 2400
            .Height = 255
            .Visible = True
        End With
        cboFormaProvimentoCargo = parForm.Controls6.Add("VB.ComboBox", "cboFormaProvimentoCargo", picTCE)
        With cboFormaProvimentoCargo
            .Top = 880
            .Left = 2680
            .Width = 2100
            .Enabled = True
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Concurso Público")
            .ItemData(.NewIndex) = 1
            .AddItem("Tempo Determinado")
            .ItemData(.NewIndex) = 2
            .AddItem("Livre Provimento")
            .ItemData(.NewIndex) = 3
            .AddItem("Eleição/Indicação")
            .ItemData(.NewIndex) = 4
            .AddItem("Processo Seletivo")
            .ItemData(.NewIndex) = 5
        End With
        chkConsideraTCE = parForm.Controls6.Add("VB.CheckBox", "chkConsideraTCE", picTCE)
        With chkConsideraTCE
            .Top = 1300
            .Left = 900
            .Width = 1895
            .Enabled = True
            .Visible = True
            .Caption = "Considera para o TCE:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .AutoSize = True
        End With

        chkQuadroPessoal = parForm.Controls6.Add("VB.CheckBox", "chkQuadroPessoal", picTCE)
        With chkQuadroPessoal
            .Top = 1700
            .Left = 720
            .Width = 2050
            .Enabled = True
            .Visible = True
            .Caption = "Gera Quadro de Pessoal:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .AutoSize = True
        End With
    End Sub
    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        ' Val turns the CdCargo text into a number before it is joined into the SQL, so "15"
        ' becomes 15 and non-numeric text becomes 0. The inner join on CARGO means a settings row
        ' is found only when its cargo still exists.
        glbSQL = ""
        glbSQL = glbSQL & "  SELECT TCSPCargoGP.*  "
        glbSQL = glbSQL & " FROM TCSPCargoGP  "
        glbSQL = glbSQL & " INNER JOIN CARGO ON CARGO.CdCargo = TCSPCargoGP.CdCargo  "
        glbSQL = glbSQL & " WHERE TCSPCargoGP.CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)

        ' On failure the mouse pointer is reset and the controls keep their earlier values,
        ' because the clearing step below has not yet run.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTCSELDynaset, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Clearing after the query, rather than before it, means a failed read leaves the screen
        ' untouched. It also selects the blank entries in case no row is found.
        ITriggerTCE_LimparForm()

        If Not (glbSnapShot.EOF()) Then
            Call glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJuricidoCargo, glbSnapShot!CdRegimeJuridicoCargoTCE.Value)
            Call glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboEscolaridadeCargo, glbSnapShot!CdEscolaridadeCargoTCE.Value)
            Call glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboFormaProvimentoCargo, glbSnapShot!CdFormaProvimentoCargoTCE.Value)
            ' A NULL flag loads as 0 (unchecked); otherwise the stored 0 or 1 is used as it is.
            chkConsideraTCE.Value = If(IsNull(glbSnapShot!inConsideraTCE.Value), 0, glbSnapShot!inConsideraTCE.Value)
            chkQuadroPessoal.Value = If(IsNull(glbSnapShot!inQuadroPessoal.Value), 0, glbSnapShot!inQuadroPessoal.Value)
        Else
            chkConsideraTCE.Value = 0
            chkQuadroPessoal.Value = 0
        End If
        ' The same global recordset is used again by later queries, so it is closed here after its
        ' values have been copied into the controls.
        glbSnapShot.Close()
    End Sub

    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Starts as True. Reaching Trata_Erro, either by a runtime error or by a failed statement,
        ' turns the result into False.
        ITriggerTCE_Gravar = True
        On Error GoTo Trata_Erro
        ' On an edit, the code first checks whether a row exists for this cargo. If none does, it
        ' switches to an insert, so cargos saved before this tab existed still get a row.
        If Not parIncluir Then
            glbSQL = "SELECT * FROM TCSPCargoGP WHERE CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTCSELDynaset, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = 0
                GoTo Trata_Erro
            End If

            If glbSnapShot.EOF Then
                parIncluir = True
            End If
        End If

        If chkConsideraTCE.Value = 0 Then
            chkQuadroPessoal.Value = 0
        End If

        If parIncluir = True Then
            glbSQL = "INSERT INTO TCSPCargoGP ("
            glbSQL = glbSQL & "     CdCargo "
            glbSQL = glbSQL & "     ,CdRegimeJuridicoCargoTCE "
            glbSQL = glbSQL & "     ,CdEscolaridadeCargoTCE "
            glbSQL = glbSQL & "     ,CdFormaProvimentoCargoTCE "
            glbSQL = glbSQL & "     ,inConsideraTCE "
            glbSQL = glbSQL & "     ,inQuadroPessoal "
            glbSQL = glbSQL & "     ) "
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & Val(parParametros.FieldByName("CdCargo").AsString)
            ' The code sent is the ItemData of the chosen entry, not its list position. For
            ' example, "Estatutário" is stored as 2.
            glbSQL = glbSQL & ", " & Val(cboRegimeJuricidoCargo.ItemData(cboRegimeJuricidoCargo.ListIndex))
            glbSQL = glbSQL & ", " & Val(cboEscolaridadeCargo.ItemData(cboEscolaridadeCargo.ListIndex))
            glbSQL = glbSQL & ", " & Val(cboFormaProvimentoCargo.ItemData(cboFormaProvimentoCargo.ListIndex))
            glbSQL = glbSQL & ", " & chkConsideraTCE.Value
            glbSQL = glbSQL & ", " & chkQuadroPessoal.Value
            glbSQL = glbSQL & "  ) "
        Else
            glbSQL = "UPDATE TCSPCargoGP SET "
            glbSQL = glbSQL & " CdRegimeJuridicoCargoTCE = " & Val(cboRegimeJuricidoCargo.ItemData(cboRegimeJuricidoCargo.ListIndex))
            glbSQL = glbSQL & ", CdEscolaridadeCargoTCE = " & Val(cboEscolaridadeCargo.ItemData(cboEscolaridadeCargo.ListIndex))
            glbSQL = glbSQL & ", CdFormaProvimentoCargoTCE = " & Val(cboFormaProvimentoCargo.ItemData(cboFormaProvimentoCargo.ListIndex))
            glbSQL = glbSQL & ", inConsideraTCE = " & chkConsideraTCE.Value
            glbSQL = glbSQL & ", inQuadroPessoal = " & chkQuadroPessoal.Value
            glbSQL = glbSQL & " WHERE CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)
        End If

        ' When the call reports success, the comparison holds and the function exits, keeping the
        ' True set at its start. Otherwise control falls into Trata_Erro and the result is False.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTCSELAppend, glbPlataforma)) = 0 Then
            Exit Function
        End If

Trata_Erro:
        Return False

    End Function

    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        ' Uses the same True-then-Trata_Erro scheme as Gravar, deleting by the numeric CdCargo.
        ITriggerTCE_Excluir = True
        On Error GoTo Trata_Erro
        glbSQL = "DELETE * FROM TCSPCargoGP WHERE CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.eTCSELAppend, glbPlataforma)) = 0 Then
            Exit Function
        End If
Trata_Erro:
        Return False
    End Function

    ''' <summary>
    ''' Selects index 0, the blank entry coded 0, in each combo. It disables the quadro box to match
    ''' the unchecked considera box.
    ''' </summary>
    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        cboRegimeJuricidoCargo.ListIndex = 0
        cboEscolaridadeCargo.ListIndex = 0
        cboFormaProvimentoCargo.ListIndex = 0
        chkConsideraTCE.Value = 0
        chkQuadroPessoal.Value = 0
        chkQuadroPessoal.Enabled = False
    End Sub

    ''' <summary>
    ''' Checks the combos in screen order and stops at the first failure. For example, a blank
    ''' regime entry gives code 0, which is below 1. The tab is brought forward, the message is
    ''' shown, and supVoltaCampo is called on that combo, so only one field is reported at a time.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        With Me
            ValidarCampos = False
            If Val(cboRegimeJuricidoCargo.ItemData(cboRegimeJuricidoCargo.ListIndex)) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(cboRegimeJuricidoCargo)
                Exit Function
            End If
            If Val(cboEscolaridadeCargo.ItemData(cboEscolaridadeCargo.ListIndex)) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(cboEscolaridadeCargo)
                Exit Function
            End If
            If Val(cboFormaProvimentoCargo.ItemData(cboFormaProvimentoCargo.ListIndex)) < 1 Then
                picTabs.Tab = currentTabIndex
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                Call supVoltaCampo(cboFormaProvimentoCargo)
                Exit Function
            End If
            ValidarCampos = True
        End With
    End Function

    ''' <summary>
    ''' With three existing tabs, Tabs becomes 4 and TabsPerRow becomes 4, which keeps every tab on
    ''' one row. Index 3 is given the caption and selected, and currentTabIndex becomes 3.
    ''' </summary>
    Public Sub IncluirNovaAba(parForm As VB6Form)
        picTabs = parForm.Controls6("picTabs")
        With picTabs
            .Tabs = .Tabs + 1
            .TabsPerRow = .Tabs
            .TabCaption(.Tabs - 1) = "Informações para o TCE"
            .Tab = .Tabs - 1
        End With
        currentTabIndex = picTabs.Tabs - 1
    End Sub

    ''' <summary>
    ''' This trigger has no grid, so it allows every insert and delete of grid rows.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    ''' <summary>
    ''' Lets any deletion proceed without a check of its own.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' Returns 0, since this trigger has no absence type of its own.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
