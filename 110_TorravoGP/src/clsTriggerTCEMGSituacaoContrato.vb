' Adds TCE (Minas Gerais) fields to a contract-situation screen and keeps them in step with table
' TCMG_SITUACAOCONTRATO, keyed by the host's CdSituacaoContrato value. Init must run first,
' because it creates every control on the host form, and the other members only work on those
' controls. Ler fills the controls from the row, Gravar inserts or updates it, and Excluir deletes
' it, all through the shared glbSQL string and the glbSnapShot recordset. The cargo combo's
' ItemData value 6 shows the political-agent combo. Two lookup functions convert that combo's
' ItemData to and from the three-letter code stored in the table.
Imports GP.Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports LayoutsESocial

Friend Class clsTriggerTCEMGSituacaoContrato
    Implements ITriggerTCE


    ''' <summary>
    ''' Height reported to the host through HeightCamposTCE; nothing inside this class uses it for
    ''' layout.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    'Frames
    Private WithEvents cmdTCE As VBLibrary.VB6CommandButton
    Private WithEvents frameTCE As VBLibrary.VB6Frame

    'Labels
    Private WithEvents lblsglCargo As VBLibrary.VB6Label
    Private WithEvents cbosglCargo As VBLibrary.VB6ComboBox
    Private WithEvents lbldscSiglaCargo As VBLibrary.VB6Label
    Private WithEvents mskdscSiglaCargo As SUMask
    Private WithEvents lblreqCargo As VBLibrary.VB6Label
    Private WithEvents cboRequisitoCargo As VBLibrary.VB6ComboBox
    Private WithEvents lblJustificativa As VBLibrary.VB6Label
    Private WithEvents mskdscJustificativa As SUMask
    Private WithEvents lblTipoCargoAgentePolitico As VBLibrary.VB6Label
    Private WithEvents cboTipoCargoAgentePolitico As VBLibrary.VB6ComboBox

    'Controles ref
    Private WithEvents picTabs As VBLibrary.VB6PictureBox
    Private WithEvents picDados As VBLibrary.VB6PictureBox
    Private WithEvents picFuncoes As VBLibrary.VB6PictureBox


    ''' <summary>
    ''' Backing field for the lazily created validation helper; Ler uses it to select a combo entry
    ''' by ItemData.
    ''' </summary>
    Private _glfclseSocialValida As clseSocialValida

    ''' <summary>
    ''' Creates the helper on first read, so callers never see Nothing unless they assign it.
    ''' </summary>
    Private Property glfclseSocialValida() As clseSocialValida
        Get
            If _glfclseSocialValida Is Nothing Then
                _glfclseSocialValida = New clseSocialValida
            End If
            Return _glfclseSocialValida
        End Get
        Set(ByVal value As clseSocialValida)
            _glfclseSocialValida = value
        End Set
    End Property


    'O trigger fica responsável por suas interfaces de dialogo.
    'A tela carrega os ponteiros para as instâncias do trigger. Estas instâncias pertencem a tela! 
    'Não se cria instâncias a partir de triggers.
    Private WithEvents FORM_ME As VBLibrary.VB6Form
    Private locTabItens() As String

    Public Sub New()
    End Sub


    ''Eventos model business
    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
        'Eventos para modificar comportamento da tela.
    End Sub

    ''' <summary>
    ''' Zeroing KeyAscii discards every typed key, so the entry can only change by choosing from the
    ''' list and always matches a row with a known ItemData.
    ''' </summary>
    Private Sub cbosglCargo_KeyPress(ByRef KeyAscii As Short) Handles cbosglCargo.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub cboRequisitoCargo_KeyPress(ByRef KeyAscii As Short) Handles cboRequisitoCargo.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Same key suppression as the cargo combo, so the political-agent code always comes from a
    ''' list row.
    ''' </summary>
    Private Sub cboTipoCargoAgentePolitico_KeyPress(ByRef KeyAscii As Short) Handles cboTipoCargoAgentePolitico.KeyPress
        KeyAscii = 0
    End Sub

    Private Sub cboRequisitoCargo_Leave() Handles cboRequisitoCargo.Leave
        If supValidaCampo(cboRequisitoCargo) Then
            If supCampoPreenchido(cboRequisitoCargo) Then
                AlteraExibicaoJustificativa()

            End If
        End If
    End Sub

    Private Function ValidarmskdscJustificativa() As Boolean
        ValidarmskdscJustificativa = True
        If cboRequisitoCargo.Text = "Outras" Then
            If Not supValidaCampo(mskdscJustificativa) Then
                ValidarmskdscJustificativa = False
            End If

            If Not supCampoPreenchido(mskdscJustificativa) Then
                ValidarmskdscJustificativa = False
            End If
        End If

    End Function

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

    Private Sub mskdscSiglaCargo_Leave() Handles mskdscSiglaCargo.Leave
        If supValidaCampo(mskdscSiglaCargo) Then
        End If
    End Sub


    ''' <summary>
    ''' When leaving the cargo combo, shows the political-agent fields only for ItemData 6 ("APO").
    ''' Any other choice hides them and resets them to the blank row at index 0. Gravar then maps
    ''' that row to an empty code and writes null, so a stale agent type cannot survive a change of
    ''' cargo.
    ''' </summary>
    Private Sub cbosglCargo_Leave() Handles cbosglCargo.Leave
        If supValidaCampo(cbosglCargo) Then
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

    ''Init inicializa a tela carregando o frame com os controles personalizados da página

    Private Sub Init(ByRef parForm As VBLibrary.VB6Form) Implements ITriggerTCE.Init
        ' The host form is enlarged so the frame added below fits; all positions are in the form's
        ' own units.
        FORM_ME = parForm
        FORM_ME.Height = 5200
        FORM_ME.Width = 10200

        ' Controls are created through the host's Controls6 collection with frameTCE as container,
        ' so their Top/Left values are relative to the frame.
        frameTCE = parForm.Controls6.Add("VB.Frame", "frameTce", FORM_ME)
        With frameTCE
            .Caption = "Informações para o TCE"
            .Top = 2200
            .Left = 90
            .Height = 2500
            .Width = 9915
            .Enabled = True
            .Visible = True
        End With

        lblsglCargo = parForm.Controls6.Add("VB.Label", "lblsglCargo", frameTCE)
        With lblsglCargo
            .Caption = "Tipo de Cargo/Função/Emprego:"
            .Alignment = 1
            .Top = 300
            .Left = 480
            .Width = 3000
            .Height = 255
            .Visible = True
        End With


        cbosglCargo = parForm.Controls6.Add("VB.ComboBox", "cbosglCargo", frameTCE)
        With cbosglCargo
            .Appearance = VBLibrary.VB6AppearanceConstants.VB6_Flat
            .Top = 280
            .Left = 3600
            .Width = 4400
            .Enabled = True
            .Visible = True
            ' The leading blank row carries ItemData 0 and means "nothing chosen"; LimparForm
            ' resets to index 0 relying on this.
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
            ' The last code is 99, not 9, so the stored value is the ItemData, not the list
            ' position; Ler therefore selects by ItemData rather than by index.
            .ItemData(.NewIndex) = 99

        End With

        lblTipoCargoAgentePolitico = parForm.Controls6.Add("VB.Label", "lblTipoCargoAgentePolitico", frameTCE)
        With lblTipoCargoAgentePolitico
            .Caption = "Descrição do Tipo de Cargo do Agente Político:"
            .Alignment = 1
            .Top = 700
            .Width = 3530
            .Height = 255
            .Visible = False
        End With

        ' Rows are added so that list index, ItemData and the numbers used by
        ' recuperarIdCargoAgentePolitico all agree (blank = 0 up to VER = 11).
        ' MostrarCamposCargoAgentePolitico assigns ListIndex directly from that function, so
        ' reordering rows would load the wrong agent type.
        cboTipoCargoAgentePolitico = parForm.Controls6.Add("VB.ComboBox", "cboTipoCargoAgentePolitico", frameTCE)
        With cboTipoCargoAgentePolitico
            .Visible = False
            .Appearance = VBLibrary.VB6AppearanceConstants.VB6_Flat
            .Top = 680
            .Left = 3600
            .Width = 4400
            .Enabled = True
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

        ' Free-text description, limited to 150 characters; Gravar trims it before quoting it into
        ' SQL.
        mskdscSiglaCargo = parForm.Controls6.Add("suMask.ocxMask", "mskdscSiglaCargo", frameTCE)
        With mskdscSiglaCargo
            .Top = 1080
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


    End Sub


    ''' <summary>
    ''' Gives the host the constant 400.
    ''' </summary>
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        HeightCamposTCE = HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Loads the TCE row for the current situation. Val makes the key numeric, so a non-numeric key
    ''' becomes 0 and the text is never placed in the SQL as is.
    ''' </summary>
    Private Sub Ler(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler
        glbSQL = ""
        glbSQL = glbSQL & "  SELECT TCMG_SITUACAOCONTRATO.*  "
        glbSQL = glbSQL & " FROM TCMG_SITUACAOCONTRATO  "
        glbSQL = glbSQL & " WHERE TCMG_SITUACAOCONTRATO.CD_SITUACAO = " & Val(parParametros.FieldByName("CdSituacaoContrato").AsString)

        ' If the query fails, only the mouse pointer is restored; the form is left as it was and
        ' not cleared.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Clearing before filling means a situation with no TCE row shows blank fields instead of
        ' the previous record's values.
        Call clsTriggerTCE_LimparForm()

        If Not glbSnapShot.EOF Then
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cbosglCargo, glbSnapShot("CD_SIGLA_TCMG").Value)
            mskdscSiglaCargo.Text = glbSnapShot("DS_SIGLA_TCMG").Value
            ' Must run before glbSnapShot is closed, because it reads the current row's columns
            ' directly.
            Call MostrarCamposCargoAgentePolitico()
        End If

        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' No extra check is applied; always returns True.
    ''' </summary>
    Private Function ITriggerTCE_Critica(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function


    ''' <summary>
    ''' Returns True unless a query fails or a runtime error occurs; the error handler turns any
    ''' error into False.
    ''' </summary>
    Private Function Gravar(ByVal parIncluir As Boolean, ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim locValorTipoCargoAgentePolitico As String = ""

        Gravar = True
        On Error GoTo trataErro

        ' In edit mode, first checks whether a TCE row exists. If none is found, the call switches
        ' to insert, so editing an older situation with no TCE data creates the row instead of
        ' updating nothing.
        If parIncluir = False Then
            glbSQL = "SELECT * FROM TCMG_SITUACAOCONTRATO WHERE CD_SITUACAO = " & Val(parParametros.FieldByName("CdSituacaoContrato").AsString)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoReadOnly, glbPlataforma) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                GoTo trataErro
            End If
            If glbSnapShot.EOF Then
                parIncluir = True
            End If
        End If

        ' Converts the selected agent row into its stored code, e.g. ListIndex 3 → ItemData 3 →
        ' "PRE". The blank row gives "", which the statements below write as SQL null.
        locValorTipoCargoAgentePolitico = recuperarValorCargoAgentePolitico(Val(cboTipoCargoAgentePolitico.ItemData(cboTipoCargoAgentePolitico.ListIndex)))

        If parIncluir Then
            glbSQL = "INSERT INTO TCMG_SITUACAOCONTRATO (  "
            glbSQL = glbSQL & "     CD_SITUACAO  "
            glbSQL = glbSQL & "     ,CD_SIGLA_TCMG  "
            glbSQL = glbSQL & "     ,DS_SIGLA_TCMG  "
            glbSQL = glbSQL & "     ,TIPO_CARGO_AGENTE_POLITICO  "
            glbSQL = glbSQL & "     )  "
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & Val(parParametros.FieldByName("CdSituacaoContrato").AsString)
            glbSQL = glbSQL & ", " & Val(cbosglCargo.ItemData(cbosglCargo.ListIndex))
            ' Text values are wrapped in double quotes and passed through supDuplicaAspas, which
            ' runs on every text value placed between quotes here.
            glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(mskdscSiglaCargo.Text)) & """"
            If locValorTipoCargoAgentePolitico <> "" Then
                glbSQL = glbSQL & ", """ & supDuplicaAspas(locValorTipoCargoAgentePolitico) & """"
            Else
                glbSQL = glbSQL & ",null"
            End If

            glbSQL = glbSQL & "  ) "

        Else
            glbSQL = "UPDATE TCMG_SITUACAOCONTRATO SET "
            glbSQL = glbSQL & " CD_SIGLA_TCMG = " & Val(cbosglCargo.ItemData(cbosglCargo.ListIndex))
            glbSQL = glbSQL & ", DS_SIGLA_TCMG = """ & supDuplicaAspas(Trim(mskdscSiglaCargo.Text)) & """"
            If locValorTipoCargoAgentePolitico <> "" Then
                glbSQL = glbSQL & ", TIPO_CARGO_AGENTE_POLITICO = """ & supDuplicaAspas(locValorTipoCargoAgentePolitico) & """"
            Else
                glbSQL = glbSQL & ", TIPO_CARGO_AGENTE_POLITICO = null"
            End If
            glbSQL = glbSQL & " WHERE CD_SITUACAO = " & Val(parParametros.FieldByName("CdSituacaoContrato").AsString)
        End If




        ' Runs the INSERT or UPDATE built above; a failure jumps to the handler so the caller
        ' receives False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo trataErro
        End If

funcExit:
        Exit Function
trataErro:
        Gravar = False
    End Function

    ''' <summary>
    ''' Deletes the TCE row for the situation key. Returns True on success, including when no row
    ''' matched, and False on a failed query or a runtime error.
    ''' </summary>
    Private Function Excluir(ByVal parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir

        Excluir = True
        On Error GoTo trataErro

        glbSQL = "DELETE * FROM TCMG_SITUACAOCONTRATO WHERE CD_SITUACAO = " & Val(parParametros.FieldByName("CdSituacaoContrato").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
            GoTo trataErro
        End If

funcExit:
        Exit Function
trataErro:
        Return False
    End Function

    ''' <summary>
    ''' Resets the cargo to the blank row, empties the description and hides the agent fields with
    ''' their blank row selected. Ler calls it before filling the controls.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        cbosglCargo.ListIndex = 0
        mskdscSiglaCargo.Clear()
        cboTipoCargoAgentePolitico.Visible = False
        lblTipoCargoAgentePolitico.Visible = False
        cboTipoCargoAgentePolitico.ListIndex = 0
    End Sub

    ''' <summary>
    ''' The host's field validation consists only of the political-agent check.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ValidarCampos = validarCampoDescricaoCargo()
    End Function

    ''' <summary>
    ''' Blocks saving when the cargo is "APO" (ItemData 6) and the agent combo has no selection (-1)
    ''' or its blank row (ItemData 0). It warns the user and moves focus back to the agent combo.
    ''' Any other cargo passes without looking at the agent combo.
    ''' </summary>
    Public Function validarCampoDescricaoCargo() As Boolean
        validarCampoDescricaoCargo = True

        If cboTipoCargoAgentePolitico.ListIndex = -1 And Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTipoCargoAgentePolitico)
            validarCampoDescricaoCargo = False
        ElseIf Val(cbosglCargo.ItemData(cbosglCargo.ListIndex)) = 6 And Val(cboTipoCargoAgentePolitico.ItemData(cboTipoCargoAgentePolitico.ListIndex)) = 0 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
            supVoltaCampo(cboTipoCargoAgentePolitico)
            validarCampoDescricaoCargo = False
        End If
    End Function

    ''' <summary>
    ''' Maps ItemData 1–11 to the three-letter code stored in TIPO_CARGO_AGENTE_POLITICO. Any other
    ''' value, including the blank row's 0, returns "", which Gravar turns into null.
    ''' </summary>
    Private Function recuperarValorCargoAgentePolitico(Valor As Short) As String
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
    ''' Inverse of recuperarValorCargoAgentePolitico. An unknown or differently cased code returns
    ''' 0, which selects the blank row. Round trip example: "VER" → 11 → ListIndex 11 → ItemData 11
    ''' → "VER".
    ''' </summary>
    Private Function recuperarIdCargoAgentePolitico(Valor As String) As Short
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
    ''' Reads the current glbSnapShot row, so it only works while Ler has the recordset open and
    ''' positioned. A cargo code of 6 shows the agent fields and selects the stored type; a null
    ''' type selects the blank row. Any other cargo hides the fields and resets them.
    ''' </summary>
    Private Sub MostrarCamposCargoAgentePolitico()
        If glbSnapShot("CD_SIGLA_TCMG").Value = 6 Then
            cboTipoCargoAgentePolitico.Visible = True
            lblTipoCargoAgentePolitico.Visible = True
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

    Public Sub clsTriggerTCE_IncluirNovaAba(ByVal parArrayTabs() As String)

    End Sub

    ''' <summary>
    ''' The remaining interface members do nothing specific here and return constant results
    ''' whatever their arguments.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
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
