' Adds a "TCE" tab to a position (cargo) form and keeps two extra codes per position, a
' legal-regime code and a position-requirement code, in the table PELDEVEXCargoRegimeJuridico
' keyed by CdCargo. The host calls Init first: it makes sure the table exists, appends the tab and
' builds the labels and combos that every later call reads or writes. After that, Ler loads the
' row into the combos, ValidarCampos checks them, Gravar inserts or updates the single row for the
' position and Excluir deletes it. The requirement code 0 ("Outros") is stored as 9 and turned
' back into the "0 - Outros" entry on reading.
Imports GARMETIX.GP.Utils.modComum
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls
Imports VBLibrary.VBRUN
Imports GARMETIX.eSocial
Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.Model
Imports SULibrary

Partial Public Class clsTriggerTCEROCargo
    Implements ITriggerTCE
    
    ''' <summary>
    ''' Height in twips returned unchanged by HeightCamposTCE.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    Private WithEvents picTCE As System.Windows.Forms.TabPage

    Private WithEvents lblRegimeJuridicoCargo As VB6Label
    Private WithEvents lblGrauCargo As VB6Label
    Private WithEvents cboRegimeJuricidoCargo As VB6ComboBox
    Private WithEvents cboGrauCargo As VB6ComboBox
    Private WithEvents picTabs As SUTab
    Private WithEvents picDados As VB6PictureBox
    Private WithEvents picFuncoes As VB6PictureBox
    ''' <summary>
    ''' Helper used by Ler to select a combo entry by its ItemData value.
    ''' </summary>
    Private glfclseSocialValida As New clseSocialValida

    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' Index of the tab added by IncluirNovaAba; ValidarCampos switches back to it before reporting
    ''' an empty field.
    ''' </summary>
    Dim currentTabIndex As Short
    ''' <summary>
    ''' Has no body, so this trigger ignores every event passed to it.
    ''' </summary>
    Public Sub Evento(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub

    ' Eventos dos combos/campos TCERO
    Private Sub cboGrauCargo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboGrauCargo.KeyDown
        ' Zeroing the ByRef KeyCode cancels the key press, so typing cannot change the chosen
        ' requirement.
        KeyCode = 0
    End Sub

    Private Sub cboRegimeJuricidoCargo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboRegimeJuricidoCargo.KeyDown
        ' Same key suppression as the requirement combo.
        KeyCode = 0
    End Sub

    Private Sub cboRegimeJuricidoCargo_Leave() Handles cboRegimeJuricidoCargo.Leave
        ' The field is marked as filled only when supValidaCampo accepts it.
        If supValidaCampo(cboRegimeJuricidoCargo) Then
            supCampoPreenchido(cboRegimeJuricidoCargo)
        End If
    End Sub

    Private Function Critica(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Critica
        ' Raises no objection; field checks are done in ValidarCampos.
        Return True
    End Function

    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        ' Runs before any control exists, so the table is in place before Ler or Gravar query it.
        CriaTabelaCargoTCERO()
        FORM_ME = parForm
        IncluirNovaAba(FORM_ME)

        picDados = parForm.Controls6("picDados")
        picFuncoes = parForm.Controls6("picFuncoes")

        'Redimensionar os campos do form
        picDados.Width = 9845

        picTCE = picTabs.SelectedTab

        'Label - RegimeJuridicoCargo
        lblRegimeJuridicoCargo = parForm.Controls6.Add("VB.Label", "lblRegimeJuridicoCargo", picTCE)
        With lblRegimeJuridicoCargo
            .Caption = "Regime Jurídico:"
            .Alignment = 1 'Right Justify
            .Top = 100
            .Left = 0 'Col1
            .Width = 1650
            .Height = 255
            .Visible = True
        End With

        'Label - Requisito do Cargo
        lblGrauCargo = parForm.Controls6.Add("VB.Label", "lblGrauCargo", picTCE)
        With lblGrauCargo
            .Caption = "Requisito do Cargo:"
            .Alignment = 1 'Right Justify
            .Top = 530
            .Left = 0
            .Width = 1650
            .Height = 255
            .Visible = True
        End With


        'ComboBox - CdRegimeJuricidoCargo
        cboRegimeJuricidoCargo = parForm.Controls6.Add("VB.ComboBox", "cboRegimeJuricidoCargo", picTCE)
        With cboRegimeJuricidoCargo
            .Top = 80
            .Left = 1700
            .Width = 2100
            .Enabled = True
            .Visible = True
            ' In both combos the blank first entry carries ItemData 0, which ValidarCampos treats
            ' as not chosen.
            .AddItem("", -1)
            ' ItemData matches the list position for every entry of this combo, so the position
            ' stored by Gravar and the ItemData looked up by Ler agree.
            .ItemData(.NewIndex) = 0
            .AddItem("Efetivo", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("Comissionado", -1)
            .ItemData(.NewIndex) = 2
            .AddItem("Temporário", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("Outros", -1)
            .ItemData(.NewIndex) = 4
        End With

        'ComboBox - CdGrauInstrucaoTC
        cboGrauCargo = parForm.Controls6.Add("VB.ComboBox", "cboGrauCargo", picTCE)
        With cboGrauCargo
            .Top = 500
            .Left = 1700
            .Width = 8100
            .Enabled = True
            .Visible = True
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0
            .AddItem("1 - Nível superior completo ou nível médio com especialização, exceto quando se enquadrar nos códigos 2 ou 3", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("2 - Profissão regulamentada privativa de profissionais de saúde ", -1)
            .ItemData(.NewIndex) = 2
            .AddItem("3 - Professor", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("4 - Eletivo", -1)
            .ItemData(.NewIndex) = 4
            ' Last entry, at list position 5, with ItemData 0, the same value as the blank entry;
            ' Ler and Gravar use the stored code 9 to tell "Outros" apart from blank.
            .AddItem("0 - Outros", -1)
            .ItemData(.NewIndex) = 0
        End With
    End Sub

    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub Ler(parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Ler

        ' Val turns CdCargo into a number before it is joined into the SQL; text that is not
        ' numeric gives 0.
        glbSQL = ""
        glbSQL = glbSQL + "  SELECT PELDEVEXCargoRegimeJuridico.*  "
        glbSQL = glbSQL + " FROM PELDEVEXCargoRegimeJuridico  "
        glbSQL = glbSQL + " INNER JOIN CARGO ON CARGO.CdCargo = PELDEVEXCargoRegimeJuridico.CdCargo  "
        glbSQL = glbSQL + " WHERE PELDEVEXCargoRegimeJuridico.CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
            ' On a failed query the pointer is reset and the combos are left as they were.
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Clears the combos first, so a position with no row shows both fields blank.
        LimparForm()
        'Valoriza os seus campos com o Registro posicionado
        If Not glbSnapShot.EOF Then
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboRegimeJuricidoCargo, glbSnapShot("CdRegimeJuridicoCargoTC").Value)
            glfclseSocialValida.DefinirComboBoxIndexPorItemData(cboGrauCargo, If(glbSnapShot("CdGrauInstrucaoTC").Value = 9, 0, glbSnapShot("CdGrauInstrucaoTC").Value))
            If (glbSnapShot("CdGrauInstrucaoTC").Value = 9) Then
                cboGrauCargo.ListIndex = 5
            End If
        End If
        glbSnapShot.Close()
    End Sub

    Private Function Gravar(parIncluir As Boolean, parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Any runtime error jumps to Erro_Gravacao, which returns False.
        On Error GoTo Erro_Gravacao

        glbSQL = "SELECT * FROM PELDEVEXCargoRegimeJuridico WHERE CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)

        'Cria o recordset conforme o SQL
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma) Then
            Screen6.MousePointer = 0
        Else
            ' The caller's parIncluir is overwritten by the lookup: a row for this CdCargo is
            ' updated, otherwise one is inserted, so at most one row per position is written.
            parIncluir = False
            If glbSnapShot.EOF Then
                parIncluir = True
            End If
            If parIncluir Then
                ' The regime is written as ListIndex, for example "Comissionado" gives 2, while
                ' requirement ItemData 0 becomes 9. For example "0 - Outros" (ItemData 0) is
                ' stored as 9 and "3 - Professor" as 3.
                glbSQL = " INSERT INTO PELDEVEXCargoRegimeJuridico(CdCargo,CdRegimeJuridicoCargoTC,CdGrauInstrucaoTC)" &
                     " VALUES(" & Val(parParametros.FieldByName("CdCargo").AsString) & "," &
                                 cboRegimeJuricidoCargo.ListIndex & "," &
                                 If(cboGrauCargo.ItemData(cboGrauCargo.ListIndex) = 0, 9, cboGrauCargo.ItemData(cboGrauCargo.ListIndex)) & ")"
            Else
                glbSQL = " UPDATE PELDEVEXCargoRegimeJuridico SET CdRegimeJuridicoCargoTC = " & cboRegimeJuricidoCargo.ListIndex &
                    ",CdGrauInstrucaoTC=" & If(cboGrauCargo.ItemData(cboGrauCargo.ListIndex) = 0, 9, cboGrauCargo.ItemData(cboGrauCargo.ListIndex)) &
                    " WHERE CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)
            End If

            ' Write mode runs the INSERT or UPDATE. Success returns True; any failure falls
            ' through to the label and returns False.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Escrita, glbPlataforma) Then
                Screen6.MousePointer = 0
            Else
                Return True
            End If
        End If

' Reached on a runtime error, on a failed lookup or on a failed write.
Erro_Gravacao:

        Return False

    End Function

    Private Function Excluir(parParametros As SULibrary.clsContainer) As Boolean Implements ITriggerTCE.Excluir
        On Error GoTo Erro_Exclusao

        ' Removes every row of this position.
        glbSQL = "DELETE * FROM PELDEVEXCargoRegimeJuridico WHERE CdCargo = " & Val(parParametros.FieldByName("CdCargo").AsString)

        ' Success returns True at once; a failed call or an error reaches Erro_Exclusao and
        ' returns False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Escrita, glbPlataforma) Then
            'erro
        Else
            ' Sucesso
            'Registro Excluído !
            Excluir = True
            Exit Function
        End If

Erro_Exclusao:

        'Erro na Exclusão, o registro não foi excluído.
        Excluir = False


    End Function

    Private Sub LimparForm() Implements ITriggerTCE.LimparForm
        ' Position 0 is the blank entry in both combos.
        cboRegimeJuricidoCargo.ListIndex = 0
        cboGrauCargo.ListIndex = 0
    End Sub

    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ValidarCampos = False

        ' Checks run in order and stop at the first failure, which selects the TCE tab, shows the
        ' message and returns focus to that combo.
        If cboRegimeJuricidoCargo.ListIndex < 0 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(cboRegimeJuricidoCargo)
        ElseIf Val(cboRegimeJuricidoCargo.ItemData(cboRegimeJuricidoCargo.ListIndex)) < 1 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(cboRegimeJuricidoCargo)
        ElseIf cboGrauCargo.ListIndex < 0 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(cboGrauCargo)
        ElseIf Val(cboGrauCargo.ItemData((cboGrauCargo.ListIndex))) < 1 And cboGrauCargo.ListIndex < 1 Then
            picTabs.Tab = currentTabIndex
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(cboGrauCargo)
        Else
            ValidarCampos = True
        End If


    End Function

    Public Sub IncluirNovaAba(ByVal parForm As VB6Form)
        ' Example: with 3 tabs the count becomes 4, the new tab gets index 3, it is selected and
        ' its index is kept in currentTabIndex.
        picTabs = parForm.Controls6("picTabs")
        picTabs.Tabs = picTabs.Tabs + 1
        ' Setting tabs per row to the tab count keeps every tab on a single row.
        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"
        picTabs.Tab = picTabs.Tabs - 1
        currentTabIndex = picTabs.Tabs - 1
    End Sub

    Private Sub CriaTabelaCargoTCERO()
        ' The table is created only when AuditaBaseDados reports it missing, so repeated Init
        ' calls leave an existing table alone.
        If Not AuditaBaseDados("GP", "PELDEVEXCargoRegimeJuridico", "", "", 0) Then
            glbSQL = ""
            glbSQL = glbSQL + " CREATE TABLE PELDEVEXCargoRegimeJuridico                            "
            glbSQL = glbSQL + " (                                                               "
            glbSQL = glbSQL + "  PKID int IDENTITY(1,1),                                        "
            glbSQL = glbSQL + "  CdCargo int,                                                   "
            glbSQL = glbSQL + "  CdRegimeJuridicoCargoTC int,                                   "
            glbSQL = glbSQL + "  CdGrauInstrucaoTC int,                                         "
            glbSQL = glbSQL + "  CONSTRAINT [PK_PELDEVEXCargoRegimeJuridico] PRIMARY KEY CLUSTERED  "
            glbSQL = glbSQL + "  (                                                              "
            glbSQL = glbSQL + "  PKID ASC                                                       "
            glbSQL = glbSQL + "  ),                                                             "
            ' The unique key pairs CdCargo with the regime, so one position could hold rows with
            ' different regimes; the existence check in Gravar keeps one row per position.
            glbSQL = glbSQL + "  CONSTRAINT [UQ_PELDEVEXCargoRegimeJuridico] UNIQUE NONCLUSTERED    "
            glbSQL = glbSQL + "  (                                                              "
            glbSQL = glbSQL + "  CdCargo, CdRegimeJuridicoCargoTC                               "
            glbSQL = glbSQL + "  )                                                              "
            glbSQL = glbSQL + " )                                                               "
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Escrita, glbPlataforma)
        End If
    End Sub


    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        ' Grid row insertion and deletion are always allowed.
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        ' Deletion is never blocked.
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        ' Reports success without reading parIntervalos.
        Return True
    End Function
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        ' Returns 0 for any call; this trigger has no absence type.
        Return 0
    End Function

End Class
