' Extends a leave-of-absence movement form at runtime with a framed set of audit-court fields and
' keeps their values per grid row until they are saved. Init must run before any other member,
' because it finds the host controls, builds the new frame and combos, loads two combos from the
' database and creates locContainer. The host then calls Ler to load a saved record, and Critica
' with an "Operação" value to keep the container in step with grid actions (clear, show a row,
' add, delete, change). ValidarCampos and the field Leave handlers apply the mandatory rule, and
' Gravar inserts or updates one database row per container record, matched by UId. Ler and
' informacoesDoTceObrigatorias both read through the shared global glbSnapShot.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Adds state audit court fields (destination or origin body code, management unit type,
''' cost-bearing type, movement type) to the movement screen. Rows are kept in locContainer by grid
''' "row" and UIdHistoricoCedencia until Gravar writes them to DORVOLIX_ENTIDADE_ORIGEM_DESTINO.
''' </summary>
Friend Class clsTriggerFENRETECMvtoCedencia
    Implements ITriggerTCE

    ''' <summary>
    ''' Reported to the host only through HeightCamposTCE; the frame built in Init sizes itself with
    ''' its own numbers (2000 for the frame, 1000 or 2200 for form growth).
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' Kept so the cboCedido handler can later resize and recenter the same form Init enlarged.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form
    Private WithEvents fraEntidade As VB6Frame
    ''' <summary>
    ''' This frame and the combos and labels below it are created at runtime in Init, inside
    ''' fraInfoTCE.
    ''' </summary>
    Private WithEvents fraInfoTCE As VB6Frame
    Private WithEvents mskUnidadeGestora As SUControls.SUMask
    Private WithEvents cboTipoUnidadeGestora As VB6ComboBox
    Private WithEvents lblTipoOnus As VB6Label
    Private WithEvents cboTipoOnus As VB6ComboBox
    Private WithEvents lblTipoMovimento As VB6Label
    Private WithEvents cboTipoMovimento As VB6ComboBox
    Private WithEvents lblTipoUnidadeGestoria As VB6Label
    ''' <summary>
    ''' These four are existing controls of the host form, looked up by name in Init; they are read
    ''' only for placement, except cboCedido, whose selection change is handled here.
    ''' </summary>
    Private WithEvents mskCdCategoriaRecebido As SUControls.SUMask
    Private WithEvents txtObservacao As SUControls.SUMask
    Private WithEvents cmdAtoLegal As SUControls.SUFocusButton
    Private WithEvents cboCedido As SUControls.SUComboBox

    ''' <summary>
    ''' One record per grid row, matched by "row" or UIdHistoricoCedencia. cboTipoOnus and
    ''' cboTipoMovimento hold combo list positions, not Ids (-1 means nothing chosen), while
    ''' cboTipoUnidadeGestora holds the ItemData code as text.
    ''' </summary>
    Private locContainer As clsContainer
    ''' <summary>
    ''' Taken before Init grows the form, so the cboCedido handler can always resize from the same
    ''' base instead of adding onto earlier growth.
    ''' </summary>
    Private alturaInicialForm As Single 'Armazena a altura original do form (Cedencia)

    ''' <summary>
    ''' Nothing is done for this interface event.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

    Private Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub

    ''' <summary>
    ''' Validation runs as soon as focus leaves; unlike the mask, a failure here shows the message
    ''' but does not pull focus back.
    ''' </summary>
    Private Sub cboTipoUnidadeGestora_Leave() Handles cboTipoUnidadeGestora.Leave
        Call validarCboTipoUnidadeGestora()
    End Sub

    Private Sub mskUnidadeGestora_Leave() Handles mskUnidadeGestora.Leave
        Call validarMskUnidadeGestora()
    End Sub

    ''' <summary>
    ''' Returns False only when the employee's bond requires the court data and nothing real is
    ''' chosen, where -1 is no selection and 0 is the blank first item. Each call runs a database
    ''' query through informacoesDoTceObrigatorias.
    ''' </summary>
    Private Function validarCboTipoUnidadeGestora() As Boolean

        validarCboTipoUnidadeGestora = True

        If informacoesDoTceObrigatorias() And (cboTipoUnidadeGestora.ListIndex = -1 Or cboTipoUnidadeGestora.ListIndex = 0) Then
            Call supSMsgBox("O campo 'Tipo de Unidade Destino/Origem' é obrigatório quando o Vínculo da Empresa (Informações para o TCE) for 17 ou 18 ", vbExclamation)
            validarCboTipoUnidadeGestora = False
        End If

    End Function

    ''' <summary>
    ''' An empty mask fails only when the bond requires the court data; the message is shown and
    ''' focus is sent back to the mask through supVoltaCampo.
    ''' </summary>
    Private Function validarMskUnidadeGestora() As Boolean

        validarMskUnidadeGestora = True

        If informacoesDoTceObrigatorias() And mskUnidadeGestora.Text = "" Then
            Call supSMsgBox("O campo 'Código do Ente Destino/Origem' é obrigatório quando o Vínculo da Empresa (Informações para o TCE) for 17 ou 18", vbExclamation)
            validarMskUnidadeGestora = False
            Call supVoltaCampo(mskUnidadeGestora)
        End If
    End Function

    ''' <summary>
    ''' Builds the court frame and its controls on the host form, grows the form to make room, and
    ''' prepares locContainer. The host controls named below must exist on parForm under these
    ''' names, or the later property reads fail.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        alturaInicialForm = parForm.Height

        'A configuração original do form deve estar definida no nr-78.
        'Verificar o campo Observações da tabela DORVOLIXMovimentacaoAfastamento para saber o que é.
        'Caso o campo esteja visível, os campos da TAB TCE são gerados abaixo dele, caso contrário são gerados abaixo dos botões Ato Legal (ou Reintegração para HIE)
        fraEntidade = parForm.Controls6("fraEntidade")
        mskCdCategoriaRecebido = parForm.Controls6("mskCdCategoriaRecebido")
        txtObservacao = parForm.Controls6("txtObservacao")
        cmdAtoLegal = parForm.Controls6("cmdAtoLegal")
        cboCedido = parForm.Controls6("cboCedido")

        ' The frame gets 2000 units of height, 50 less inside so its border fits. By default it
        ' sits 100 units below the Ato Legal button.
        Dim alturaFrameInfoTCE As Integer = 2000
        Dim frameTop As Single = cmdAtoLegal.Top + cmdAtoLegal.Height + 100

        'Aumenta o tamanho do form para que todos os controles (inclusive os da TAB TCE, caso o usuário resolva marcar as duas opções) caibam
        If mskCdCategoriaRecebido.Visible Then
            parForm.Height += alturaFrameInfoTCE + 200
            frameTop = mskCdCategoriaRecebido.Top + mskCdCategoriaRecebido.Height + 100
        Else
            parForm.Height += 1000
        End If

        'Configuração do frame que contém os controles da TAB TCE
        fraInfoTCE = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCE", fraEntidade)
        With fraInfoTCE
            .Visible = True
            .Enabled = True
            .Caption = "Informações para o TCE"

            .Top = frameTop
            .Left = txtObservacao.Left
            ' The width leaves a margin equal to txtObservacao.Left on each side. For example, a
            ' 9000-wide frame with Left 120 gives 9000 - 240 = 8760.
            .Width = fraEntidade.Width - txtObservacao.Left * 2
            .Height = alturaFrameInfoTCE - 50

            ' Placing the frame one tab stop before txtObservacao puts the court fields ahead of
            ' the observation text in tab order.
            .TabIndex = txtObservacao.TabIndex - 1
        End With

        ' The code accepts digits only, up to seven, matching the mask "#######".
        mskUnidadeGestora = parForm.Controls6.Add("suMask.ocxMask", "mskUnidadeGestora", fraInfoTCE)
        With mskUnidadeGestora
            .Visible = True
            .Enabled = True
            .Caption = "Código do Ente de Destino/Origem:"
            .Top = 270
            .Left = 100
            .Width = 3500
            .Height = 285
            .Alignment = SUMaskAlignment.MaskAlignmentLeftJustify
            .DataType = SUMaskDataType.MaskDataNumeric
            .Mask = "#######"
            .MaxLength = 7
            .TabIndex = 10
        End With

        ' AutoSize lets the combo beside it take its Left from the label's actual width plus a
        ' 50-unit gap.
        lblTipoUnidadeGestoria = parForm.Controls6.Add("VB.Label", "lblTipoUnidadeGestoria", fraInfoTCE)
        With lblTipoUnidadeGestoria
            .Caption = "Tipo de Unidade Gestora do Destino/Origem:"
            .Left = 100
            .Top = 700
            .Height = 500
            .Visible = True
            .Enabled = True
            .AutoSize = True
        End With

        ' ItemData holds the numeric code, and list positions differ from codes after 09: position
        ' 10 holds 11, 11 holds 14, 12 holds 19 and 13 holds 22. buildComboBox turns a stored code
        ' back into a position. The blank first item has ItemData 0.
        cboTipoUnidadeGestora = parForm.Controls6.Add("VB.ComboBox", "cboTipoUnidadeGestora", fraInfoTCE)
        With cboTipoUnidadeGestora
            .Style = VBRUN.ComboBoxConstants.vbComboDropdownList
            .Visible = True
            .Enabled = True
            .Top = 650
            .Left = lblTipoUnidadeGestoria.Left + lblTipoUnidadeGestoria.Width + 50
            .Width = 2595
            .AddItem("", -1)
            .ItemData(.NewIndex) = 0
            .AddItem("01 - Administração Direta", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("02 - Autarquia", -1)
            .ItemData(.NewIndex) = 2
            .AddItem("03 - Fundação", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("04 - Fundo", -1)
            .ItemData(.NewIndex) = 4
            .AddItem("05 - Empresa", -1)
            .ItemData(.NewIndex) = 5
            .AddItem("06 - Tribunal de Justiça", -1)
            .ItemData(.NewIndex) = 6
            .AddItem("07 - Assembléia Legislativa", -1)
            .ItemData(.NewIndex) = 7
            .AddItem("08 - Ministério Público", -1)
            .ItemData(.NewIndex) = 8
            .AddItem("09 - Tribunal de Contas", -1)
            .ItemData(.NewIndex) = 9
            .AddItem("11 - Câmara de Vereadores", -1)
            .ItemData(.NewIndex) = 11
            .AddItem("14 - Empresa Estatal Dependente", -1)
            .ItemData(.NewIndex) = 14
            .AddItem("19 - Consórcio Público", -1)
            .ItemData(.NewIndex) = 19
            .AddItem("22 - Associação de Municípios", -1)
            .ItemData(.NewIndex) = 22
        End With

        lblTipoOnus = parForm.Controls6.Add("VB.Label", "lblTipoOnus", fraInfoTCE)
        With lblTipoOnus
            .Caption = "Tipo de Ônus:"
            .Left = 100
            .Top = 1100
            .Visible = True
            .Enabled = True
            .AutoSize = True
        End With

        cboTipoOnus = parForm.Controls6.Add("VB.ComboBox", "cboTipoOnus", fraInfoTCE)
        With cboTipoOnus
            .Style = VBRUN.ComboBoxConstants.vbComboDropdownList
            .Visible = True
            .Enabled = True
            .Top = 1050
            .Left = lblTipoOnus.Left + lblTipoOnus.Width + 50
            .Width = 7500
        End With
        ' Filled from the database right after the combo exists, so any failure in the query
        ' surfaces during Init.
        CarregarItensTipoOnus()

        lblTipoMovimento = parForm.Controls6.Add("VB.Label", "lblTipoMovimento", fraInfoTCE)
        With lblTipoMovimento
            .Caption = "Tipo de Movimento:"
            .Left = 100
            .Top = 1500
            .Visible = True
            .Enabled = True
            .AutoSize = True
        End With

        cboTipoMovimento = parForm.Controls6.Add("VB.ComboBox", "cboTipoMovimento", fraInfoTCE)
        With cboTipoMovimento
            .Style = VBRUN.ComboBoxConstants.vbComboDropdownList
            .Visible = True
            .Enabled = True
            .Top = 1450
            .Left = lblTipoMovimento.Left + lblTipoMovimento.Width + 50
            .Width = 7100
        End With
        CarregarItensTipoMovimento()

        ' Every field is text except the two list-position fields, which are Long so -1 can mark
        ' no selection.
        locContainer = New clsContainer
        Call locContainer.AddField("UId", enuContainerDataType.pFTString)
        Call locContainer.AddField("UIdHistoricoCedencia", enuContainerDataType.pFTString)
        Call locContainer.AddField("cdMatricula", enuContainerDataType.pFTString)
        Call locContainer.AddField("sqContrato", enuContainerDataType.pFTString)
        Call locContainer.AddField("dtInicio", enuContainerDataType.pFTString)
        Call locContainer.AddField("row", enuContainerDataType.pFTString)
        Call locContainer.AddField("cdUnidadeGestora", enuContainerDataType.pFTString)
        Call locContainer.AddField("cboTipoUnidadeGestora", enuContainerDataType.pFTString)
        Call locContainer.AddField("cboTipoOnus", enuContainerDataType.pFTLong)
        Call locContainer.AddField("cboTipoMovimento", enuContainerDataType.pFTLong)

        ' The form is recentered because its height grew above.
        supCentralizaForm(parForm)

    End Sub

    ''' <summary>
    ''' Only the first cedido option (index 0) leaves the movement-type combo enabled. Any other
    ''' choice locks it to list position 1 and moves the frame. When the mask is hidden in that
    ''' case, the frame position and form height stay as they were.
    ''' </summary>
    Private Sub cboCedido_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCedido.SelectedIndexChanged

        Dim estaHabilitado As Boolean = cboCedido.SelectedIndex = 0

        cboTipoMovimento.Enabled = estaHabilitado
        lblTipoMovimento.Enabled = estaHabilitado

        If Not estaHabilitado Then
            ' Position 1 is the first record loaded by CarregarItensTipoMovimento, which is the
            ' lowest Codigo among 9, 10 and 26 present in the table.
            cboTipoMovimento.SelectedIndex = 1
            If mskCdCategoriaRecebido.Visible Then
                fraInfoTCE.Top = mskCdCategoriaRecebido.Top + mskCdCategoriaRecebido.Height + 100
                ' 2200 matches the growth Init gives when the mask is visible (2000 + 200),
                ' measured from the original height, so repeated changes do not add up.
                FORM_ME.Height = alturaInicialForm + 2200
            End If
        Else
            ' With movement type enabled, the frame goes back under the Ato Legal button and the
            ' form is set to 1000 above its original height.
            fraInfoTCE.Top = cmdAtoLegal.Top + cmdAtoLegal.Height + 100
            FORM_ME.Height = alturaInicialForm + 1000
        End If

        supCentralizaForm(FORM_ME)

    End Sub

    ''' <summary>
    ''' Adds a blank item with ItemData 0, then one "Codigo - descricao" item per table row with the
    ''' row's Id as ItemData. Items.Count - 1 addresses the item just appended.
    ''' </summary>
    Private Sub CarregarItensTipoOnus()
        Dim buscaDORVOLIXTipoOnus = ObterListaDORVOLIXTipoOnus()

        cboTipoOnus.AddItem("", -1)
        cboTipoOnus.ItemData(0) = 0

        While Not buscaDORVOLIXTipoOnus.EOF
            cboTipoOnus.AddItem($"{buscaDORVOLIXTipoOnus.Fields("Codigo").AsInteger} - {buscaDORVOLIXTipoOnus.Fields("descricao").AsString}", -1)
            cboTipoOnus.ItemData(cboTipoOnus.Items.Count - 1) = buscaDORVOLIXTipoOnus.Fields("Id").AsInteger
            buscaDORVOLIXTipoOnus.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Returns a container loaded with every onus type ordered by codigo, read through the company
    ''' ODBC connection.
    ''' </summary>
    Private Function ObterListaDORVOLIXTipoOnus() As clsContainer

        Dim sql As String

        ObterListaDORVOLIXTipoOnus = New clsContainer
        sql = "
select 
	Id,
	Codigo, 
	Descricao 
from DORVOLIXTipoOnus
order by codigo"

        Call ObterListaDORVOLIXTipoOnus.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)

    End Function

    Private Sub CarregarItensTipoMovimento()
        Dim buscaDORVOLIXTipoMovimento = ObterListaDORVOLIXTipoMovimento()

        cboTipoMovimento.AddItem("", -1)
        cboTipoMovimento.ItemData(0) = 0

        While Not buscaDORVOLIXTipoMovimento.EOF
            cboTipoMovimento.AddItem($"{buscaDORVOLIXTipoMovimento.Fields("Codigo").AsInteger} - {buscaDORVOLIXTipoMovimento.Fields("Descricao").AsString}", -1)
            cboTipoMovimento.ItemData(cboTipoMovimento.Items.Count - 1) = buscaDORVOLIXTipoMovimento.Fields("Id").AsInteger
            buscaDORVOLIXTipoMovimento.MoveNext()
        End While

    End Sub

    ''' <summary>
    ''' Same loading as the onus list, limited to movement codes 9, 10 and 26.
    ''' </summary>
    Private Function ObterListaDORVOLIXTipoMovimento() As clsContainer

        Dim sql As String

        ObterListaDORVOLIXTipoMovimento = New clsContainer
        sql = "
SELECT 
	Id, 
	Codigo, 
	Descricao 
FROM DORVOLIXTipoMovimentacaoAfastamento 
WHERE Codigo IN (9, 10, 26)
ORDER BY Codigo"

        Call ObterListaDORVOLIXTipoMovimento.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)

    End Function

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        ITriggerTCE_HeightCamposTCE = HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Loads the saved court record for the cedência in parParametros into the controls, then
    ''' appends a container record for that grid row. Single quotes in the key are doubled so the
    ''' value fits in the quoted SQL literal. If the query cannot open, the mouse pointer is reset
    ''' and neither the form nor the container changes.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        Dim sql As String

        sql = $"
SELECT *
FROM DORVOLIX_ENTIDADE_ORIGEM_DESTINO
WHERE UIdHistoricoCedencia = '{Replace(parParametros.FieldByName("UIdHistoricoCedencia").AsString, "'", "''")}'"

        If Not supCreateRecordset(sql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call clsTriggerTCE_LimparForm()

        ' Only the first matching record is shown; the form was already cleared, so with no match
        ' the controls stay blank.
        If Not glbSnapShot.EOF Then
            mskUnidadeGestora.Text = glbSnapShot("CodigoEnte").Value

            If Not IsNullOrEmpty(glbSnapShot("TipoUnidadeGestora").Value) Then
                ' The stored code is turned into a list position, for example "14" selects
                ' position 11.
                cboTipoUnidadeGestora.ListIndex = buildComboBox(glbSnapShot("TipoUnidadeGestora").Value)
            End If

            If Not IsNullOrEmpty(glbSnapShot("IdTipoOnus").Value) Then
                ' Ids are searched in ItemData because the list position of an Id depends on table
                ' order.
                For i = 0 To cboTipoOnus.Items.Count - 1
                    If cboTipoOnus.ItemData(i) = CInt(glbSnapShot("IdTipoOnus").Value) Then
                        cboTipoOnus.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If

            If Not IsNullOrEmpty(glbSnapShot("IdTipoMovimento").Value) Then
                For i = 0 To cboTipoMovimento.Items.Count - 1
                    If cboTipoMovimento.ItemData(i) = CInt(glbSnapShot("IdTipoMovimento").Value) Then
                        cboTipoMovimento.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End If

        locContainer.Insert()
        locContainer.FieldByName("UId").AsString = glbSnapShot("UId").Value
        locContainer.FieldByName("UIdHistoricoCedencia").AsString = parParametros.FieldByName("UIdHistoricoCedencia").AsString
        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
        locContainer.FieldByName("cdUnidadeGestora").AsString = mskUnidadeGestora.Text
        ' List positions, not Ids, are stored, the same form Critica "Ler" later restores
        ' directly.
        locContainer.FieldByName("cboTipoOnus").AsString = cboTipoOnus.ListIndex
        locContainer.FieldByName("cboTipoMovimento").AsString = cboTipoMovimento.ListIndex
        ' The type is stored only when a real entry is selected, so the blank item and no
        ' selection are not written here.
        If cboTipoUnidadeGestora.ListIndex <> -1 And cboTipoUnidadeGestora.ListIndex <> 0 Then
            locContainer.FieldByName("cboTipoUnidadeGestora").AsString = cboTipoUnidadeGestora.ItemData(cboTipoUnidadeGestora.ListIndex)
        End If

        ' Closes the shared global snapshot opened above.
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Dispatches on the "Operação" field; an operation not listed does nothing. The function
    ''' returns True whenever it finishes, so it never blocks the host.
    ''' </summary>
    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Select Case parParametros.FieldByName("Operação").AsString
            Case "Limpa Container"
                Call locContainer.DeleteAll()

            ' Shows the values kept for the grid row in parParametros "row". The controls are
            ' reset first, so a row with no container record shows blank fields, with the unit
            ' type on its blank item (0).
            Case "Ler"
                mskUnidadeGestora.Text = ""
                cboTipoUnidadeGestora.ListIndex = 0
                cboTipoOnus.ListIndex = -1
                cboTipoMovimento.ListIndex = -1
                If locContainer.Count > 0 Then
                    Call locContainer.MoveFirst()
                    While Not locContainer.EOF
                        If locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            mskUnidadeGestora.Text = locContainer.FieldByName("cdUnidadeGestora").AsString
                            If locContainer.FieldByName("cboTipoUnidadeGestora").AsString <> "" Then
                                ' The stored code is mapped back to a list position, for example
                                ' "19" gives 12. An empty value selects the blank item.
                                Me.cboTipoUnidadeGestora.ListIndex = buildComboBox(locContainer.FieldByName("cboTipoUnidadeGestora").AsString)
                            Else
                                Me.cboTipoUnidadeGestora.ListIndex = 0
                            End If
                            ' The stored values are list positions, so they are applied as they
                            ' are; -1 leaves the combo with no selection.
                            cboTipoOnus.ListIndex = locContainer.FieldByName("cboTipoOnus").AsInteger
                            cboTipoMovimento.ListIndex = locContainer.FieldByName("cboTipoMovimento").AsInteger
                            Exit While
                        End If

                        Call locContainer.MoveNext()
                    End While
                End If

            ' A new grid row gets an empty record with a fresh GUID. Gravar looks up that GUID
            ' and, not finding it, inserts rather than updates.
            Case "Incluir"
                locContainer.Insert()
                locContainer.FieldByName("UId").AsString = System.Guid.NewGuid.ToString
                locContainer.FieldByName("UIdHistoricoCedencia").AsString = parParametros.FieldByName("UIdHistoricoCedencia").AsString
                locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                locContainer.FieldByName("cdUnidadeGestora").AsString = ""
                locContainer.FieldByName("cboTipoUnidadeGestora").AsString = ""
                locContainer.FieldByName("cboTipoOnus").AsInteger = -1
                locContainer.FieldByName("cboTipoMovimento").AsInteger = -1

            ' Removes the first record for this cedência, then renumbers "row" from 1 in container
            ' order so it keeps matching grid rows. For example, rows 1, 2 and 3 with 2 deleted
            ' become 1 and 2.
            Case "Excluir"
                If locContainer.Count > 0 Then
                    Call locContainer.MoveFirst()
                    While Not locContainer.EOF
                        If locContainer.FieldByName("UIdHistoricoCedencia").AsString = parParametros.FieldByName("UIdHistoricoCedencia").AsString Then
                            Call locContainer.Delete()
                            Exit While
                        End If

                        Call locContainer.MoveNext()
                    End While

                    locContainer.MoveFirst()
                    Dim row As Short = 0

                    While Not locContainer.EOF
                        row += 1
                        locContainer.FieldByName("row").AsString = row
                        Call locContainer.MoveNext()
                    End While

                    locContainer.MoveFirst()
                End If

            ' Copies the current control values into the record for this cedência. When no record
            ' matches, or the container is empty, a blank record is added as in "Incluir" instead,
            ' and the control values are not copied into it.
            Case "Alterar"
                If locContainer.Count > 0 Then
                    Dim gravarFlag As Boolean
                    Call locContainer.MoveFirst()
                    gravarFlag = False

                    While Not locContainer.EOF
                        If locContainer.FieldByName("UIdHistoricoCedencia").AsString = parParametros.FieldByName("UIdHistoricoCedencia").AsString Then

                            gravarFlag = True
                            locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                            locContainer.FieldByName("cdUnidadeGestora").AsString = mskUnidadeGestora.Text
                            ' With no selection, "0" is stored. The blank item also yields 0
                            ' through its ItemData, and Gravar writes NULL for both.
                            If cboTipoUnidadeGestora.ListIndex <> -1 Then
                                locContainer.FieldByName("cboTipoUnidadeGestora").AsString = cboTipoUnidadeGestora.ItemData(cboTipoUnidadeGestora.ListIndex)
                            Else
                                locContainer.FieldByName("cboTipoUnidadeGestora").AsString = "0"
                            End If
                            locContainer.FieldByName("cboTipoOnus").AsInteger = cboTipoOnus.ListIndex
                            locContainer.FieldByName("cboTipoMovimento").AsInteger = cboTipoMovimento.ListIndex

                            Exit While
                        End If

                        Call locContainer.MoveNext()
                    End While

                    If Not gravarFlag Then
                        locContainer.Insert()
                        locContainer.FieldByName("UId").AsString = System.Guid.NewGuid.ToString
                        locContainer.FieldByName("UIdHistoricoCedencia").AsString = parParametros.FieldByName("UIdHistoricoCedencia").AsString
                        locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                        locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                        locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                        locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                        locContainer.FieldByName("cdUnidadeGestora").AsString = ""
                        locContainer.FieldByName("cboTipoUnidadeGestora").AsString = ""
                        locContainer.FieldByName("cboTipoOnus").AsInteger = -1
                        locContainer.FieldByName("cboTipoMovimento").AsInteger = -1
                    End If
                Else
                    locContainer.Insert()
                    locContainer.FieldByName("UId").AsString = System.Guid.NewGuid.ToString
                    locContainer.FieldByName("UIdHistoricoCedencia").AsString = parParametros.FieldByName("UIdHistoricoCedencia").AsString
                    locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                    locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                    locContainer.FieldByName("dtInicio").AsString = parParametros.FieldByName("dtInicio").AsString
                    locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                    locContainer.FieldByName("cdUnidadeGestora").AsString = ""
                    locContainer.FieldByName("cboTipoUnidadeGestora").AsString = ""
                    locContainer.FieldByName("cboTipoOnus").AsInteger = -1
                    locContainer.FieldByName("cboTipoMovimento").AsInteger = -1
                End If
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Writes every container record, probing by UId to choose between INSERT and UPDATE. Any
    ''' exception returns False. Statements already run for earlier records are not undone in this
    ''' method.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Try
            Dim sql As String
            Dim codigoEnte As String = ""

            If locContainer.Count > 0 Then
                Call locContainer.MoveFirst()
                While Not locContainer.EOF
                    ' Val drops leading zeros and non-numeric text, so "0042" is written as '42'.
                    ' An empty code gives "0", which becomes "" and is written as NULL.
                    codigoEnte = Val(locContainer.FieldByName("cdUnidadeGestora").Value)
                    If codigoEnte = "0" Then
                        codigoEnte = ""
                    End If

                    ' The probe only needs to know whether a row with this UId exists, so it
                    ' selects a constant.
                    sql = $"
SELECT TOP 1 1 
FROM DORVOLIX_ENTIDADE_ORIGEM_DESTINO
WHERE UId = '{Replace(locContainer.Fields("UId").AsString, "'", "''")}'"

                    Dim achou As Boolean

                    ' The recordset is closed in Finally even when reading EOF throws.
                    Dim dttemp As DAORecordset = ConsultarSql(glbDatabaseEmpresaODBC, sql)
                    Try
                        achou = Not dttemp.EOF
                    Finally
                        FecharRecordSet(dttemp)
                    End Try

                    If Not achou Then
                        ' The start date is written as yyyy-MM-dd and matricula/contrato as
                        ' integers. A unit type above 0 is padded by formatarString, so 4 is
                        ' written as '04' and 14 as '14', and 0 becomes NULL. Onus and movement
                        ' take the Id of the selected combo item, or NULL when the blank item or
                        ' no item is selected.
                        sql = $"
INSERT INTO DORVOLIX_ENTIDADE_ORIGEM_DESTINO (
    UId,
    UIdHistoricoCedencia,
    cdMatricula,
    sqContrato,
    DtInicioAfastamento,
    CodigoEnte,
    TipoUnidadeGestora,
    IdTipoOnus,
    IdTipoMovimento
)
VALUES (
    '{Replace(locContainer.FieldByName("UId").AsString, "'", "''")}',
    '{Replace(locContainer.FieldByName("UIdHistoricoCedencia").AsString, "'", "''")}',
    {locContainer.FieldByName("cdMatricula").AsInteger},
    {locContainer.FieldByName("sqContrato").AsInteger},
    '{locContainer.FieldByName("dtInicio").AsDate:yyyy-MM-dd}',
    {If(String.IsNullOrWhiteSpace(codigoEnte), "NULL", $"'{codigoEnte}'")},
    {If(Val(locContainer.FieldByName("cboTipoUnidadeGestora").Value) > 0, $"'{formatarString(Val(locContainer.FieldByName("cboTipoUnidadeGestora").Value))}'", "NULL")},
    {If(Me.cboTipoOnus.SelectedIndex <= 0, "NULL", Me.cboTipoOnus.ItemData(Me.cboTipoOnus.SelectedIndex))},
    {If(Me.cboTipoMovimento.SelectedIndex <= 0, "NULL", Me.cboTipoMovimento.ItemData(Me.cboTipoMovimento.SelectedIndex))}
)"
                    Else
                        ' An update changes only the start date and the four court fields; the UId
                        ' and cedência keys are left as inserted.
                        sql = $"
UPDATE DORVOLIX_ENTIDADE_ORIGEM_DESTINO SET
    DtInicioAfastamento = '{locContainer.FieldByName("dtInicio").AsDate:yyyy-MM-dd}',
    CodigoEnte = {If(String.IsNullOrWhiteSpace(codigoEnte), "NULL", $"'{codigoEnte}'")},
    TipoUnidadeGestora =  {If(Val(locContainer.FieldByName("cboTipoUnidadeGestora").Value) > 0, $"'{formatarString(Val(locContainer.FieldByName("cboTipoUnidadeGestora").Value))}'", "NULL")},
    IdTipoOnus = {If(Me.cboTipoOnus.SelectedIndex <= 0, "NULL", Me.cboTipoOnus.ItemData(Me.cboTipoOnus.SelectedIndex))},
    IdTipoMovimento = {If(Me.cboTipoMovimento.SelectedIndex <= 0, "NULL", Me.cboTipoMovimento.ItemData(Me.cboTipoMovimento.SelectedIndex))}
WHERE UId = '{Replace(locContainer.FieldByName("UId").AsString, "'", "''")}'
"
                    End If

                    ' Runs the INSERT or UPDATE built above on the company ODBC connection.
                    funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)

                    locContainer.MoveNext()
                End While
            End If

            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        Return True
    End Function

    ''' <summary>
    ''' Unlike Critica "Ler", the unit type is set to no selection (-1) rather than the blank item.
    ''' Validation treats both as empty.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        mskUnidadeGestora.Text = ""
        cboTipoUnidadeGestora.ListIndex = -1
        cboTipoOnus.ListIndex = -1
        cboTipoMovimento.ListIndex = -1

    End Sub

    ''' <summary>
    ''' The mask is checked first, and the combo only if the mask passes, so the user sees at most
    ''' one message per call.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ValidarCampos = True

        If Not validarMskUnidadeGestora() Then
            ValidarCampos = False
        ElseIf Not validarCboTipoUnidadeGestora() Then
            ValidarCampos = False
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the employee's bond maps to court bond code 17 or 18. The matricula
    ''' and contrato come from locContainer's current record, so the answer depends on where its
    ''' cursor stands; Val turns empty values into 0. If the query fails or finds no row, it returns
    ''' False. It reuses the global glbSQL and glbSnapShot.
    ''' </summary>
    Public Function informacoesDoTceObrigatorias() As Boolean

        glbSQL = "select tce.CD_VINCULO_TCE  "
        glbSQL = glbSQL & " from DORVOLIX_VINCULO_EMPREGATICIO tce  "
        glbSQL = glbSQL & " join FUNCIONARIO f on f.CdVinculoEmpregaticio = tce.CD_VINCULO_EMPREGATICIO "
        glbSQL = glbSQL & " WHERE f.cdMatricula = " & Val(locContainer.FieldByName("cdMatricula").Value)
        glbSQL = glbSQL & " and f.sqContrato = " & Val(locContainer.FieldByName("sqContrato").Value)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        informacoesDoTceObrigatorias = False
        If glbSnapShot.EOF = False Then
            If glbSnapShot("CD_VINCULO_TCE").Value = 17 Or glbSnapShot("CD_VINCULO_TCE").Value = 18 Then
                informacoesDoTceObrigatorias = True
            End If
        End If

    End Function

    ''' <summary>
    ''' "0" becomes empty, and a single character is padded with one zero, so "7" becomes "07".
    ''' Longer text is returned as it is.
    ''' </summary>
    Private Function formatarString(str As String) As String

        If str = "0" Then
            Return ""
        ElseIf Len6(str) = 1 Then
            Return "0" + str
        Else
            Return str
        End If

    End Function

    ''' <summary>
    ''' Maps a unit type code to its list position: codes 1 to 9 keep their number because the blank
    ''' item takes position 0, and 11, 14, 19 and 22 map to 10, 11, 12 and 13. Any other code
    ''' returns Nothing, which is 0 for Short and selects the blank item.
    ''' </summary>
    Private Function buildComboBox(value As Short) As Short
        If (value >= 1 And value <= 9) Then
            Return value
        Else
            If value = 11 Then
                Return 10
            ElseIf value = 14 Then
                Return 11
            ElseIf value = 19 Then
                Return 12
            ElseIf value = 22 Then
                Return 13
            End If
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Grid rows may be inserted or deleted without restriction.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    ''' <summary>
    ''' Allows every deletion; the container record itself is removed in Critica "Excluir", and this
    ''' method's Excluir counterpart also just returns True.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    ''' <summary>
    ''' The intervals container is accepted without reading it.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    ''' <summary>
    ''' With no statements, this returns Integer's default of 0.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela 'Define que campos existirão na tela
    End Function
End Class
