' Adds TCE fields to a contract form at run time and stores them per matrícula and contrato. Init
' must run before any other member: it binds existing form controls by name, moves two frames
' down, and creates the inativo, pensionista and instituidor fields. It then calls IncluirNovaAba
' to build the new tab and IncluirNovosCamposDesaposentadoria to place the desaposentadoria fields
' beside the situação combo. Two things drive which fields are enabled: the situação funcional
' index, and the TCE code mapped from the employment vínculo, which gates the Ente frame. Lookup
' ids are kept in control Tag and combo ItemData, and Ler, Gravar and Excluir read and write them
' from there.
Imports System.Windows.Forms
Imports SULibrary
Imports SUControls
Imports LayoutsESocial.LayoutTom
Imports VBLibrary

''' <summary>
''' Adds the TCE tab and fields to the contract form and keeps them in DORVOLIX_FUNCIONARIO,
''' DORVOLIX_INSTITUIDOR_PENSAO, DORVOLIX_PENSIONISTA and DORVOLIXCadastro, all keyed by matrícula and contrato.
''' </summary>
Friend Class clsTriggerFENRETECRegEmpregado
    Implements ITriggerTCE

#Region "identificacao tela de Origem do pensionista\inativo"

    ''' <summary>
    ''' Existing situação funcional combo from the host form. Its ListIndex decides which extra
    ''' fields are enabled: 2 enables the inativo especificação, 3 the pensionista vínculo, and 1
    ''' the desaposentadoria fields when a tipo de aposentadoria is present.
    ''' </summary>
    Private WithEvents cboSituacaoFuncional As SUControls.SUComboBox

    ''' <summary>
    ''' Frame created over FrameOrigem at position 1,1 and hidden at first. cmdInstituidor_Click
    ''' flips it and the origem controls together, so only one of the two groups shows at a time.
    ''' </summary>
    Private WithEvents fraInstituidorExterno As VB6Frame
    Private WithEvents mskNomeInstituidor As SUMask
    Private WithEvents mskEspecVinculoInativo As SUMask
    Private WithEvents mskNrCpfInstituidor As SUMask
    Private WithEvents mskNomeCargoOrigem As SUMask
    Private WithEvents mskVinculoPensionista As SUMask
    Private WithEvents cmdInstituidor As VB6CommandButton
    Private WithEvents cmdAtoLegal_004 As VB6CommandButton
    Private WithEvents cboTipoParecerControleInterno As VB6ComboBox

    Private WithEvents SSTab1 As VB6SSTab
    Private WithEvents FrameOrigem As VB6Frame
    Private WithEvents FORM_ME As VB6Form

    Private WithEvents mskcdEntidade As SUMask
    Private WithEvents mskcdMatriculaTit As SUMask
    Private WithEvents msksqContratoTit As SUMask
    Private WithEvents mskcdVerbaSalario As SUMask
    Private WithEvents mskcdCargoOrigem As SUMask
    Private WithEvents txtObsAposent As SUMask
    Private WithEvents picTCE As System.Windows.Forms.TabPage


    Private locTabItens() As String
    ''' <summary>
    ''' Not declared WithEvents, because only its Description is read, to decide whether the
    ''' desaposentadoria fields may be enabled.
    ''' </summary>
    Private mskcdTipoAposentadoria As SUMask

    Private WithEvents dscHabilitacao As VB6Label
    Private WithEvents dscPenalidadeDisciplinar As VB6Label
    Private WithEvents dscNumeroDescisaoJudicial As VB6Label
    Private WithEvents dscDataDescisaoJudicial As VB6Label
    Private WithEvents dscTipoParecerControleInterno As VB6Label

    Private WithEvents mskHabilitacao As SUMask
    Private WithEvents cboPenalidadeDisciplinar As VB6ComboBox
    Private WithEvents mskNumDescisaoJudicial As SUMask
    Private WithEvents mskDAtaDescisaoJudicial As SUMask

    Private WithEvents mskDataDesaposentadoria As SUMask
    Private WithEvents cboMotivoDesaposentadoria As VB6ComboBox
    Private WithEvents dscMotivoDesaposentadoria As VB6Label

    ''' <summary>
    ''' The host form's "Frame2". It is the parent of the desaposentadoria date, label and motivo
    ''' combo.
    ''' </summary>
    Private WithEvents frameTabContrato As SUFrameNoBorder
    ''' <summary>
    ''' Ente frame. It is enabled only when the employment vínculo maps to TCE code 9. While it is
    ''' disabled, its fields are cleared and saved as NULL.
    ''' </summary>
    Private WithEvents frameEnteOrigemDestino As SUFrame
    Private WithEvents mskUnidadeGestora As SUMask
    Private WithEvents lblTipoOnus As VB6Label
    Private WithEvents cboTipoOnus As VB6ComboBox
    Private WithEvents mskCdUfEnteOrigemDestino As SUMask
    Private WithEvents mskCdMunicipioEnteOrigemDestino As SUMask
    Private WithEvents lblTipoEnteOrigemDestino As VB6Label
    Private WithEvents cboTipoEnteOrigemDestino As VB6ComboBox
    ''' <summary>
    ''' Existing form control. Its numeric value is the key for the DORVOLIX_Tipo_Vinculo_DePara
    ''' lookup in ObterCodigoTipoVinculoTce.
    ''' </summary>
    Private WithEvents mskCdVinculoEmpregaticio As SUMask

    ''' <summary>
    ''' Set by Ler to the parameters of the contract being shown.
    ''' </summary>
    Private parametrosForm As clsContainer

    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub

    ''' <summary>
    ''' Appends a tab to SSTab1 and builds the TCE fields on it. The new tab must be selected first,
    ''' because SelectedTab is how picTCE is obtained, and picTCE is the parent of every control
    ''' added here. TrocaTab(SSTab1, 0) at the end returns to the first tab. From the parecer combo
    ''' onward, each control's top is derived from the one above it, so inserting a control shifts
    ''' everything below it.
    ''' </summary>
    Public Sub IncluirNovaAba(parForm As VB6Form)
        SSTab1 = parForm.Controls6("SSTab1")

        ' Tabs is a count, so after the increment the new tab's index is Tabs - 1.
        SSTab1.Tabs += 1
        SSTab1.TabCaption(SSTab1.Tabs - 1) = "Informações para o TCE"

        SSTab1.Tab = SSTab1.Tabs - 1
        picTCE = SSTab1.SelectedTab

        ' The four labels take the tops CalcularEspacamento gives for positions 1 to 4 (300, 800,
        ' 1300 and 1800). They end before the inputs, which start at Left 2800.
        subCriarCamposLbl(parForm, dscPenalidadeDisciplinar, "dscPenalidadeDisciplinar", "Penalidade Disciplinar", 1)
        subCriarCamposLbl(parForm, dscNumeroDescisaoJudicial, "dscNumeroDescisaoJudicial", "Número da Descisão Judicial", 2)
        subCriarCamposLbl(parForm, dscDataDescisaoJudicial, "dscDataDescisaoJudicial", "Data da Descisão Judicial", 3)
        subCriarCamposLbl(parForm, dscTipoParecerControleInterno, "dscTipoParecerControleInterno", "Parecer Controle Interno", 4)


        ' The item order is fixed: blank (ItemData 0), Sim (1), Não (2). Gravar writes 1 only for
        ' index 1. Ler selects index 1 for a stored 1 and index 2 for anything else, so a record
        ' saved with the blank item reloads as Não.
        cboPenalidadeDisciplinar = parForm.Controls6.Add("VB.ComboBox", "cboPenalidadeDisciplinar", picTCE)
        With cboPenalidadeDisciplinar
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = 250
            .Left = 2800
            .Width = 1300
            .Visible = True
            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem("Sim")
            .ItemData(.NewIndex) = 1
            .AddItem("Não")
            .ItemData(.NewIndex) = 2
        End With


        ' Judicial decision number. Its Leave handler validates the number and decides whether the
        ' date field below is enabled.
        mskNumDescisaoJudicial = parForm.Controls6.Add("suMask.ocxMask", "mskNumDescisaoJudicial", picTCE)
        With mskNumDescisaoJudicial
            .Top = 750
            .Left = 2800
            .Width = 2500
            .Height = 255
            .Enabled = True
            .Visible = True
            .Caption = ""
            .MaxLength = 250
            .MultiLine = False
            .MaxLength = 26
            .DataType = SUControls.SUMaskDataType.suDTInteger
            .Mask = "#######-##.####.#.##.####"
            .Text = ""
        End With

        ' Starts disabled. It is enabled only when mskNumDescisaoJudicial_leave accepts a number,
        ' or when Ler finds a stored date.
        mskDAtaDescisaoJudicial = parForm.Controls6.Add("suMask.ocxMask", "mskDAtaDescisaoJudicial", picTCE)
        With mskDAtaDescisaoJudicial
            .Top = 1250
            .Left = 2800
            .Width = 1000
            .Height = 255
            .Enabled = False
            .Visible = True
            .Caption = ""
            .MaxLength = 250
            .MultiLine = False
            .Text = ""
            .MaxLength = 10
            .DataType = SUControls.SUMaskDataType.suDTDate
            .Mask = "DD/MM/YYYY"
        End With

        cboTipoParecerControleInterno = parForm.Controls6.Add("VB.ComboBox", "cboTipoParecerControleInterno", picTCE)
        With cboTipoParecerControleInterno
            .DropDownStyle = ComboBoxStyle.DropDownList
            ' Stacked under the date field: 1250 + 255 + 200 gives a top of 1705.
            .Top = mskDAtaDescisaoJudicial.Top + mskDAtaDescisaoJudicial.Height + 200
            .Left = 2800
            .Width = 8000
            .Visible = True
        End With
        ' Must be called after the combo exists. It adds a blank first item with ItemData 0, which
        ' ValidarCampoParecerInterno treats as not informed and Gravar writes as NULL.
        CarregarItensComboTipoParecerInterno()


        'Informações para o TCE Sem Remuneração

        mskHabilitacao = parForm.Controls6.Add("suMask.ocxMask", "mskHabilitacao", picTCE)
        ' Placed 200 below the parecer combo. Habilitação is required for effective cargos by
        ' ValidarCamposTCE and is always written, as a quoted string, to descricaoHabilitacao.
        With mskHabilitacao
            .Top = (cboTipoParecerControleInterno.Top + cboTipoParecerControleInterno.Height) + 200
            .Left = 2800
            .Width = 1300
            .Enabled = True
            .Visible = True
            .Caption = "Descrição da Habilitação"
            .MaxLength = 100
            .MultiLine = True
            ' Setting Size after Width replaces the earlier width of 1300 with 500.
            .Size = New Drawing.Size(500, 50)
            .Text = ""
        End With


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Origem do Pensionista/Inativo
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        frameEnteOrigemDestino = parForm.Controls6.Add("suComCtl.ocxFrame", "frameEnteOrigemDestino", picTCE)
        With frameEnteOrigemDestino
            ' Placed 200 below mskHabilitacao. The frame is 2350 high and holds the five Ente
            ' fields, whose positions are relative to the frame.
            .Top = mskHabilitacao.Top + mskHabilitacao.Height + 200
            .Height = 2400 - 50
            .Left = 1000
            .Width = 10300
            .Enabled = True
            .Visible = True
            .Caption = "Ente do Destino/Origem"
        End With

        ' Código of the ente, up to 7 digits. Gravar stores it quoted as CodigoEnte and requires
        ' it while the frame is enabled.
        mskUnidadeGestora = parForm.Controls6.Add("suMask.ocxMask", "mskUnidadeGestora", frameEnteOrigemDestino)
        With mskUnidadeGestora
            .Visible = True
            .Enabled = True
            .Caption = "Código:"
            .Top = 300
            .Left = 600
            .Width = 1500
            .Height = 285
            .Alignment = SUMaskAlignment.suMaskAlignmentBufferLeft
            .DataType = SUMaskDataType.suDTInteger
            .Mask = "#######"
            .MaxLength = 7
            .TabIndex = 10
        End With

        lblTipoOnus = parForm.Controls6.Add("VB.Label", "lblTipoOnus", frameEnteOrigemDestino)
        With lblTipoOnus
            .Caption = "Tipo de Ônus:"
            .Left = 100
            .Top = mskUnidadeGestora.Top + 450
            .Visible = True
            .Enabled = True
            .AutoSize = True
        End With

        cboTipoOnus = parForm.Controls6.Add("VB.ComboBox", "cboTipoOnus", frameEnteOrigemDestino)
        With cboTipoOnus
            .Style = 2
            .Visible = True
            .Enabled = True
            ' The combo top is 400 below the código field and the label top is 450 below, so the
            ' label sits 50 lower to line up with the combo text. Left is taken from the AutoSize
            ' label, so the combo starts 50 after the caption ends.
            .Top = mskUnidadeGestora.Top + 400
            .Left = lblTipoOnus.Left + lblTipoOnus.Width + 50
            .Width = 7500
        End With
        ' Fills cboTipoOnus with a blank item (ItemData 0) followed by the DORVOLIXTipoOnus rows.
        CarregarItensTipoOnus()

        mskCdUfEnteOrigemDestino = parForm.Controls6.Add("suMask.ocxMask", "mskCdUfEnteOrigemDestino", frameEnteOrigemDestino)
        ' UF is picked with the help button or typed in. Its Leave handler resolves it and puts in
        ' Tag the value that both município lookups pass as the UF and that Gravar writes to
        ' cdUfEnteOrigemDestino.
        With mskCdUfEnteOrigemDestino
            .Top = cboTipoOnus.Top + 400
            .Left = 1250
            .Enabled = True
            .Visible = True
            .Caption = "UF:"
            .ConsiderNullAsZero = False
            .DescriptionLength = 25
            .HelpButton = True
            .KeyPreview = True
            .MaxLength = 2
            .Size = New Drawing.Size(356, 20)
        End With

        mskCdMunicipioEnteOrigemDestino = parForm.Controls6.Add("suMask.ocxMask", "mskCdMunicipioEnteOrigemDestino", frameEnteOrigemDestino)
        With mskCdMunicipioEnteOrigemDestino
            .Top = mskCdUfEnteOrigemDestino.Top + 400
            .Left = 1250
            .Enabled = True
            .Visible = True
            .Alignment = Global.SUControls.SUMaskAlignment.suMaskAlignmentBufferLeft
            .Caption = "Município:"
            .DescriptionLength = 30
            .ConsiderNullAsZero = False
            .DataType = Global.SUControls.SUMaskDataType.suDTInteger
            .HelpButton = True
            .KeyPreview = True
            .Mask = "#####"
            .Scrollbars = Global.SUControls.SUMaskScrollbars.suScrollBarHorizontal
            .Size = New Drawing.Size(450, 20)
        End With

        ' Has no blank item, so "nothing chosen" is SelectedIndex -1. LimparForm and
        ' ObterCodigoTipoVinculoTce set -1, and Gravar writes it as NULL.
        cboTipoEnteOrigemDestino = parForm.Controls6.Add("VB.ComboBox", "cboTipoEnteOrigemDestino", frameEnteOrigemDestino)
        With cboTipoEnteOrigemDestino
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = mskCdMunicipioEnteOrigemDestino.Top + 400
            .Left = 1250
            .Width = frameEnteOrigemDestino.Width - .Left - 100
            .Visible = True
            .Enabled = True
        End With

        lblTipoEnteOrigemDestino = parForm.Controls6.Add("VB.Label", "lblTipoEnteOrigemDestino", frameEnteOrigemDestino)
        With lblTipoEnteOrigemDestino
            .Caption = "Tipo:"
            .Top = cboTipoEnteOrigemDestino.Top + 50
            .AutoSize = True
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Visible = True
            ' The label is right-aligned against the combo. Once AutoSize has set its width, Left
            ' places its right edge 30 short of the combo.
            .Left = cboTipoEnteOrigemDestino.Left - lblTipoEnteOrigemDestino.Width - 30
        End With

        ' Taken from the host form rather than created. Because the field is WithEvents, its Leave
        ' event reaches the handler below.
        mskCdVinculoEmpregaticio = parForm.Controls6("mskCdVinculoEmpregaticio")

        CarregarItensComboTipoEnteOrigemDestino()

        ' Starts disabled. Only ObterCodigoTipoVinculoTce enables it, which happens on vínculo
        ' Leave, on form Activated, at the end of Ler and inside GravarFuncionario.
        frameEnteOrigemDestino.Enabled = False

        Call TrocaTab(SSTab1, 0)

        ' Leaves focus on the host form's employee name field instead of a TCE control.
        parForm.Controls6("TxtNmFuncionario").Select()
    End Sub

    ''' <summary>
    ''' Re-evaluates the Ente frame whenever the vínculo field loses focus. No message is shown when
    ''' the vínculo has no TCE mapping.
    ''' </summary>
    Private Sub mskCdVinculoEmpregaticio_Leave() Handles mskCdVinculoEmpregaticio.Leave
        ObterCodigoTipoVinculoTce(False)
    End Sub
    ''' <summary>
    ''' Activated fires each time the form regains focus, so coming back from another window
    ''' re-checks the Ente frame. FORM_ME is assigned only in Init.
    ''' </summary>
    Private Sub FORM_ME_Activated() Handles FORM_ME.Activated
        ObterCodigoTipoVinculoTce(False)
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for table "Unidade Federação" with glbParametro "105". An empty
    ''' glbItemSelect afterwards means the lookup was cancelled. Sending Tab moves focus off the
    ''' field, so its Leave handler runs the database check that fills Description and Tag.
    ''' </summary>
    Private Sub mskCdUfEnteOrigemDestino_ButtonClick() Handles mskCdUfEnteOrigemDestino.ButtonClick
        Try
            DoEvents6()

            glbParametro = "105"
            ConsultaTabela("Unidade Federação", "")
            supVoltaCampo(mskCdUfEnteOrigemDestino)

            If glbItemSelect <> String.Empty Then
                mskCdUfEnteOrigemDestino.Text = supRetiraRetorno
                mskCdUfEnteOrigemDestino.Text = supRetiraRetorno
                mskCdUfEnteOrigemDestino.Text = supRetiraRetorno
                SendKeys("{TAB}", False)
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a typed UF. When supValidaCampo returns False the value is unchanged and nothing
    ''' is rechecked, and an empty field is left alone. On a match, three successive
    ''' supRetiraRetorno calls fill Text, Description and Tag in that order. On no match, a message
    ''' is shown and focus returns.
    ''' </summary>
    Private Sub mskCdUfEnteOrigemDestino_Leave() Handles mskCdUfEnteOrigemDestino.Leave
        Try
            'Sai imediatamente se não foi modificado
            If supValidaCampo(mskCdUfEnteOrigemDestino) = False Then Exit Sub

            'Verifica preenchimento
            If supCampoPreenchido(mskCdUfEnteOrigemDestino) = False Then
                Exit Sub
            End If

            'Valida com o banco de dados
            glbItemSelect = ProcuraUF("105", mskCdUfEnteOrigemDestino.Text)
            If glbItemSelect = "" Then
                supSMsgBox("Unidade da federação não cadastrada!", vbExclamation)
                Call supVoltaCampo(mskCdUfEnteOrigemDestino)
                Exit Sub
            Else
                mskCdUfEnteOrigemDestino.Text = supRetiraRetorno
                mskCdUfEnteOrigemDestino.Description = supRetiraRetorno
                mskCdUfEnteOrigemDestino.Tag = supRetiraRetorno
            End If
        Catch
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Requires a resolved UF: both its Text and the Tag set by the UF Leave handler must be
    ''' present, otherwise focus goes back to the UF field. Val(Tag) goes into glbParametro1 so the
    ''' lookup lists only municípios of that UF.
    ''' </summary>
    Public Sub mskCdMunicipioEnteOrigemDestino_ButtonClick() Handles mskCdMunicipioEnteOrigemDestino.ButtonClick
        Try


            If String.IsNullOrWhiteSpace(mskCdUfEnteOrigemDestino.Text) Or String.IsNullOrWhiteSpace(mskCdUfEnteOrigemDestino.Tag) Then
                supVoltaCampo(mskCdUfEnteOrigemDestino)
                Exit Sub
            End If

            glbParametro = "105"
            glbParametro1 = Val(mskCdUfEnteOrigemDestino.Tag)
            ConsultaTabela("Municipio", "")
            supVoltaCampo(mskCdMunicipioEnteOrigemDestino)

            If glbItemSelect <> String.Empty Then
                mskCdMunicipioEnteOrigemDestino.Text = supRetiraRetorno
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed município against the UF stored in Tag. When focus is moving to the UF
    ''' field, validation is skipped, so the user can correct the UF first without getting a
    ''' município error. ProcuraMunicipio returns the description, and a blank result means not
    ''' found.
    ''' </summary>
    Public Sub mskCdMunicipioEnteOrigemDestino_Leave() Handles mskCdMunicipioEnteOrigemDestino.Leave
        Try


            If FORM_ME.ActiveControl6 Is mskCdUfEnteOrigemDestino Then
                Exit Sub
            End If

            'Sai imediatamente se não foi modificado
            If supValidaCampo(mskCdMunicipioEnteOrigemDestino) = False Then Exit Sub

            'Verifica preenchimento
            If supCampoPreenchido(mskCdMunicipioEnteOrigemDestino) = False Then
                Exit Sub
            End If

            'Valida com o banco de dados
            mskCdMunicipioEnteOrigemDestino.Description = ProcuraMunicipio("105", Val(mskCdUfEnteOrigemDestino.Tag), Val(mskCdMunicipioEnteOrigemDestino.Text))
            If String.IsNullOrWhiteSpace(mskCdMunicipioEnteOrigemDestino.Description) Then
                supSMsgBox("Município não cadastrado.", vbExclamation)
                supVoltaCampo(mskCdMunicipioEnteOrigemDestino)
            End If

        Catch
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the value was modified, and then only checks that a type is chosen.
    ''' </summary>
    Private Sub cboTipoEnteOrigemDestino_Leave() Handles cboTipoEnteOrigemDestino.Leave
        'Sai imediatamente se não foi modificado
        If supValidaCampo(cboTipoEnteOrigemDestino) = False Then Exit Sub

        supCampoPreenchido(cboTipoEnteOrigemDestino)
    End Sub

    ''' <summary>
    ''' Lists DORVOLIX_TipoUnidadeGestora ordered by Codigo, as "Codigo - Descricao" with the row Id
    ''' in ItemData. Items.Count - 1 is the index of the item just added. Unlike the other combos,
    ''' no blank item is inserted.
    ''' </summary>
    Private Sub CarregarItensComboTipoEnteOrigemDestino()
        Dim sql As String = "
SELECT
	Id, 
	Codigo, 
	Descricao 
FROM DORVOLIX_TipoUnidadeGestora
ORDER BY Codigo"

        Dim rst As DAORecordset = Nothing
        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rst)
            While rst.EOF = False
                Dim id As Integer = rst("Id").Value
                Dim item As String = $"{rst("Codigo").Value} - {rst("Descricao").Value}"
                cboTipoEnteOrigemDestino.AddItem(item)
                cboTipoEnteOrigemDestino.ItemData(cboTipoEnteOrigemDestino.Items.Count - 1) = id
                rst.MoveNext()
            End While
        Finally
            ' Runs in Finally, so the recordset is closed even when reading a row fails.
            rst.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Same loading pattern, with a blank first item (ItemData 0). Index 0 is what ValidarCamposTCE
    ''' and Critica treat as a missing motivo, and Gravar writes it as NULL.
    ''' </summary>
    Private Sub CarregarItensComboMotivoDesaposentadoria()
        Dim sql As String = "
SELECT
	Id, 
	Codigo, 
	Descricao 
FROM DORVOLIXTipoMovimentacaoadmissao
ORDER BY Codigo"
        Dim rst As DAORecordset = Nothing
        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rst)

            cboMotivoDesaposentadoria.AddItem(String.Empty)
            cboMotivoDesaposentadoria.ItemData(0) = 0

            While rst.EOF = False
                Dim id As Integer = rst("Id").Value
                Dim item As String = $"{rst("Codigo").Value} - {rst("Descricao").Value}"
                cboMotivoDesaposentadoria.AddItem(item)
                cboMotivoDesaposentadoria.ItemData(cboMotivoDesaposentadoria.Items.Count - 1) = id
                rst.MoveNext()
            End While
        Finally
            rst.FecharRecordSet()
        End Try
    End Sub
    ''' <summary>
    ''' Copies the selected text into the tooltip so that long descriptions can be read in full.
    ''' </summary>
    Private Sub cboMotivoDesaposentadoria_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMotivoDesaposentadoria.SelectedIndexChanged
        cboMotivoDesaposentadoria.ToolTipText = cboMotivoDesaposentadoria.Text
    End Sub

    Private Sub cboTipoParecerControleInterno_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboTipoParecerControleInterno.SelectedIndexChanged
        cboTipoParecerControleInterno.ToolTipText = cboTipoParecerControleInterno.Text
    End Sub
    Private Sub CarregarItensComboTipoParecerInterno()

        Dim sql As String = "
SELECT 
    Id,
    Codigo,
    Descricao
FROM DORVOLIXTipoParecerInterno
ORDER BY Codigo
"

        Dim rst As DAORecordset = Nothing
        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rst)

            cboTipoParecerControleInterno.AddItem(String.Empty)
            cboTipoParecerControleInterno.ItemData(0) = 0

            While rst.EOF = False
                Dim id As Integer = rst("Id").Value
                Dim item As String = $"{rst("Codigo").Value} - {rst("Descricao").Value}"
                cboTipoParecerControleInterno.AddItem(item)
                cboTipoParecerControleInterno.ItemData(cboTipoParecerControleInterno.Items.Count - 1) = id
                rst.MoveNext()
            End While
        Finally
            rst.FecharRecordSet()
        End Try
    End Sub

    ''' <summary>
    ''' Passes the key and description straight to the grid column's AdicionaItemCombo.
    ''' </summary>
    Private Sub AdicionarItemComboGrid(coluna As clsGridColumn, chave As String, descricao As String)
        coluna.AdicionaItemCombo(chave, descricao)
    End Sub


    ''' <summary>
    ''' Creates a right-aligned label (Alignment 1) on picTCE at the top CalcularEspacamento gives
    ''' for posicao. It spans from Left 195 to 2695, just before the inputs at 2800, and the caption
    ''' gets a trailing colon.
    ''' </summary>
    Private Sub subCriarCamposLbl(parForm As VB6Form, label As VB6Label, name As String, descricao As String, posicao As Int16)
        Dim ycoord As Object

        ycoord = CalcularEspacamento(posicao)

        label = parForm.Controls6.Add("VB.Label", name, picTCE)

        With label
            .Caption = descricao & ":"
            .Top = ycoord
            .Left = 195
            .Width = 2500
            .Height = 240
            .Alignment = 1
            .Visible = True
        End With
    End Sub
    ''' <summary>
    ''' Same row layout for a three-item combo: blank, item1 and item2 with ItemData 0, 1 and 2. It
    ''' is raised 50 above the row top so it lines up with the label.
    ''' </summary>
    Private Sub subCriarCamposCmb(parForm As VB6Form, combo As VB6ComboBox, name As String, posicao As Int16, item1 As String, item2 As String)

        Dim ycoord As Object
        ycoord = CalcularEspacamento(posicao)

        combo = parForm.Controls6.Add("VB.ComboBox", name, picTCE)

        With combo
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = ycoord - 50
            .Left = 2800
            .Width = 1300
            .Visible = True

            .AddItem("")
            .ItemData(.NewIndex) = 0
            .AddItem(item1)
            .ItemData(.NewIndex) = 1
            .AddItem(item2)
            .ItemData(.NewIndex) = 2
        End With
    End Sub
    ''' <summary>
    ''' Maps a row number to a top coordinate, with rows 500 apart starting at 300. Position 1 gives
    ''' 300 and position 4 gives 300 + 500 * 3 = 1800. A posicao of zero or less matches neither
    ''' branch and returns 500.
    ''' </summary>
    Private Function CalcularEspacamento(posicao As Int16) As Object
        Dim ycoord As Integer

        ycoord = 500

        If posicao = 1 Then
            ycoord = 300
        ElseIf posicao > 1 Then
            ycoord = 300 + ycoord * (posicao - 1)
        End If

        CalcularEspacamento = ycoord
    End Function

    ''' <summary>
    ''' Field checks for Gravar. Each failure shows a message, focuses the field and returns False
    ''' at once. Habilitação is required only for effective cargos admitted on or after the cutoff
    ''' in the condition. A decision number requires a date, that date must parse with a year from
    ''' 1900 to the current year, and the desaposentadoria date and motivo are required only while
    ''' enabled.
    ''' </summary>
    Private Function ValidarCamposTCE(parParametros As clsContainer) As Boolean
        If CargoEfetivo(parParametros) AndAlso mskHabilitacao.Text = String.Empty AndAlso parParametros.FieldByName("dtAdmissao").AsDate >= CDate6("01/09/2021") Then
            supSMsgBox("O campo Descrição da Habilitação é obrigatório para Cargos Efetivos", vbExclamation)
            supVoltaCampo(mskHabilitacao)
            Return False
        ElseIf Not String.IsNullOrWhiteSpace(Me.mskNumDescisaoJudicial.Text) And String.IsNullOrWhiteSpace(Me.mskDAtaDescisaoJudicial.Text) Then
            supSMsgBox("O campo Data da Decisão Judicial é obrigatório", vbExclamation)
            supVoltaCampo(mskDAtaDescisaoJudicial)
            Return False
        End If

        If Not String.IsNullOrWhiteSpace(Me.mskNumDescisaoJudicial.Text) Then
            ' With a number present, a date in 1899 or in next year fails here. A blank date has
            ' already been rejected by the check above.
            If Not IsDate6(Me.mskDAtaDescisaoJudicial.Text) OrElse Year(CDate(Me.mskDAtaDescisaoJudicial.Text)) < 1900 OrElse Year(CDate(Me.mskDAtaDescisaoJudicial.Text)) > Year(Now) Then
                supSMsgBox("A data do campo Data da Decisão Judicial é inválida", vbExclamation)
                supVoltaCampo(mskDAtaDescisaoJudicial)
                Return False
            End If
        End If

        ' Same desaposentadoria rules as ITriggerTCE_Critica, applied again inside Gravar. Index 0
        ' of the motivo combo is its blank item.
        If String.IsNullOrWhiteSpace(Me.mskDataDesaposentadoria.Text) And Me.mskDataDesaposentadoria.Enabled Then
            supSMsgBox("O campo Data da Desaposentadoria é obrigatório", vbExclamation)
            supVoltaCampo(Me.mskDataDesaposentadoria)
            Return False
        ElseIf Me.cboMotivoDesaposentadoria.ListIndex = 0 And Me.cboMotivoDesaposentadoria.Enabled Then
            supSMsgBox("O campo Motivo da Desaposentadoria é obrigatório", vbExclamation)
            supVoltaCampo(Me.cboMotivoDesaposentadoria)
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Runs when the number field loses focus. An invalid number keeps focus on it. A cleared
    ''' number clears and disables the date, so Gravar writes NULL for both. A valid number enables
    ''' the date and moves focus there.
    ''' </summary>
    Public Sub mskNumDescisaoJudicial_leave() Handles mskNumDescisaoJudicial.Leave
        If Not String.IsNullOrWhiteSpace(Me.mskNumDescisaoJudicial) AndAlso Not Validacoes.ValidarNumeroProcessoJudicial(Me.mskNumDescisaoJudicial.Text) Then
            supSMsgBox("Número da decisão judicial inválido.", vbExclamation)
            supVoltaCampo(Me.mskNumDescisaoJudicial)
            Exit Sub
        ElseIf String.IsNullOrWhiteSpace(Me.mskNumDescisaoJudicial.Text) Then
            mskDAtaDescisaoJudicial.Clear()
            mskDAtaDescisaoJudicial.Enabled = False
        Else
            mskDAtaDescisaoJudicial.Enabled = True
            supVoltaCampo(Me.mskDAtaDescisaoJudicial)
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the contract's cargo is effective. It joins FUNCIONARIO to cargo and then to
    ''' DORVOLIXTipoCargoTC by cargo type, and returns True when cdTpCargoTC is 1. When no row
    ''' joins, it also returns True. On an error, supTrataErro handles it and the function ends
    ''' without a Return, so it yields False.
    ''' </summary>
    Private Function CargoEfetivo(parParametros As clsContainer) As Boolean
        Dim rst As DAORecordset = Nothing
        Dim txt As String
        Try
            txt = String.Format("select tce.cdTpCargoTC from FUNCIONARIO func
                    join cargo c on c.CdCargo = func.CdCargo
                    join DORVOLIXTipoCargoTC tce on tce.cdTpCargo = c.TpCargo
                    where 
                    func.cdMatricula = {0} 
                    and func.SqContrato = {1}",
                                 Val(parParametros.FieldByName("CdMatricula").AsString),
                                 Val(parParametros.FieldByName("SqContrato").AsString))

            funConsultaSQLEx(txt, 512, glbDatabaseEmpresaODBC, rst)
            If rst.EOF = False Then
                Return rst("cdTpCargoTC").Value = 1
            End If

            Return True
        Catch
            supTrataErro(Err, Nothing)
        Finally
            ' Closes only when the query actually produced a recordset.
            If Not IsNothing(rst) Then rst.Close()
        End Try
    End Function


#End Region

#Region " Eventos "

    ''' <summary>
    ''' Empty interface member: this trigger does nothing for Evento.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento

    End Sub

#End Region

    ''' <summary>
    ''' Has no Return, so it yields 0.
    ''' </summary>
    Public Function HeightCamposTCE() As Int16 Implements ITriggerTCE.HeightCamposTCE
    End Function

    ''' <summary>
    ''' Binds the host form's controls by name before anything else; Ler, Gravar, LimparForm and
    ''' every handler read these fields. FORM_ME is assigned first so the WithEvents Activated
    ''' handler is attached to this form. Init then adds the origem fields, wires the handlers of
    ''' controls created at run time, and finally calls IncluirNovaAba and
    ''' IncluirNovosCamposDesaposentadoria.
    ''' </summary>
    Public Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init

        '----------------------------------------------------------------------------------------------------------------------------------
        '------------ tela Origem do pensionista/Inativo --------------------------------------------------------------------

        FORM_ME = parForm

        SSTab1 = parForm.Controls6("SSTab1")

        mskcdEntidade = parForm.Controls6("mskcdEntidade")
        mskcdMatriculaTit = parForm.Controls6("mskcdMatriculaTit")
        msksqContratoTit = parForm.Controls6("msksqContratoTit")

        mskcdVerbaSalario = parForm.Controls6("mskcdVerbaSalario")
        mskcdCargoOrigem = parForm.Controls6("mskcdCargoOrigem")
        cmdAtoLegal_004 = parForm.Controls6("cmdAtoLegal_004")

        cboSituacaoFuncional = parForm.Controls6("cboSituacaoFuncional")

        mskcdTipoAposentadoria = parForm.Controls6("mskcdTipoAposentadoria")

        Dim frmMunicipio As SUControls.SUFrameNoBorder = parForm.Controls6("Frame8")
        Dim frmMolestia As SUControls.SUFrame = parForm.Controls6("frmMolestia")
        FrameOrigem = parForm.Controls6("frmOrigem")
        txtObsAposent = parForm.Controls6("txtObsAposent")

        'pegar a parte da identifica da org pens do frame Emissao (frame molestia) para o FrameOrigem
        Dim espTop As Integer = 400, espLeft As Integer = 300

        ' Both frames move down 400 to make room for the especificação field inserted under tipo
        ' de aposentadoria.
        frmMolestia.Top += espTop
        FrameOrigem.Top += espTop


        mskEspecVinculoInativo = parForm.Controls6.Add("suMask.ocxMask", "mskEspecVinculoInativo", frmMunicipio)

        With mskEspecVinculoInativo
            .Alignment = SUControls.SUMaskAlignment.suMaskAlignmentBufferLeft
            .Caption = "Especificação do Vínculo de Inativo:"
            .ConsiderNullAsZero = False
            .DataType = SUControls.SUMaskDataType.suDTInteger
            .DescriptionLength = 41
            .HelpButton = True
            .KeyPreview = True
            .Mask = "#0"
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollBarHorizontal
            ' Placed 5 below mskcdTipoAposentadoria, 218 wider than it, and next in tab order. It
            ' stays disabled until situação funcional reaches index 2.
            .Location = New Drawing.Point(frmMolestia.Location.X, mskcdTipoAposentadoria.Location.Y + mskcdTipoAposentadoria.Size.Height + 5)
            .Size = New Drawing.Size(mskcdTipoAposentadoria.Size.Width + 218, mskcdTipoAposentadoria.Size.Height)
            .TabIndex = mskcdTipoAposentadoria.TabIndex + 1
            .Visible = True
            .Enabled = False
        End With

        ' These subs have no Handles clause, so controls created at run time get their handlers
        ' through AddHandler.
        AddHandler mskEspecVinculoInativo.ButtonClick, AddressOf mskEspecVinculoInativo_ButtonClick
        AddHandler mskEspecVinculoInativo.Leave, AddressOf mskEspecVinculoInativo_Leave

        ' The situação change handler is attached here with AddHandler rather than through a
        ' Handles clause.
        AddHandler cboSituacaoFuncional.SelectedIndexChanged, AddressOf cboSituacaoFuncional_SelectedIndexChanged

        ' Each moved control takes one step later in the tab order, behind the inserted field.
        frmMolestia.TabIndex += 1
        FrameOrigem.TabIndex += 1
        txtObsAposent.TabIndex += 1

        ' 2250 + 85 + 300 gives 2635, leaving room for the two rows added below mskcdCargoOrigem.
        ' Here espLeft only adds height.
        FrameOrigem.Height = 2250 + 85 + espLeft


        Dim alturaDafora As Integer = 85
        mskNomeCargoOrigem = parForm.Controls6.Add("suMask.ocxMask", "mskNomeCargoOrigem", FrameOrigem)

        With mskNomeCargoOrigem
            .Height = 285
            .Left = mskcdCargoOrigem.Left + 600
            .TabIndex = 143
            .TabStop = True
            ' Rows inside FrameOrigem are spaced by alturaDafora (85): the cargo name sits 85
            ' below mskcdCargoOrigem, and the pensionista vínculo sits 85 below the cargo name.
            .Top = mskcdCargoOrigem.Top + mskcdCargoOrigem.Height + alturaDafora
            .Width = 7500
            .DataType = Global.SUControls.SUMaskDataType.suDTChar
            .MultiLine = False
            .Scrollbars = Global.SUControls.SUMaskScrollbars.suScrollBarVertical
            .HelpButton = False
            .Caption = "Cargo de Origem:"
            .ConsiderNullAsZero = False
            .MaxLength = 100
            .Required = False
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollBarHorizontal
            .Text = ""
            .DisableCaptionDescription = False
            .Enabled = True
            .Visible = True
        End With

        mskVinculoPensionista = parForm.Controls6.Add("suMask.ocxMask", "mskVinculoPensionista", FrameOrigem)
        With mskVinculoPensionista
            .Alignment = SUControls.SUMaskAlignment.suMaskAlignmentBufferLeft
            .TabIndex = 144
            .TabStop = True
            .Left = mskNomeCargoOrigem.Left + 1380
            .Top = mskNomeCargoOrigem.Top + mskNomeCargoOrigem.Height + alturaDafora
            .Size = New Drawing.Size(476, 20)
            .DescriptionLength = 37
            .KeyPreview = True
            .DataType = SUControls.SUMaskDataType.suDTInteger
            .Mask = "###0"
            .MultiLine = False
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollBarVertical
            .HelpButton = True
            .Caption = "Vínculo do Pensionista:"
            .ConsiderNullAsZero = False
            .Required = False
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollBarHorizontal
            .Text = ""
            .DisableCaptionDescription = False
            .Visible = True
            ' Starts disabled. It is enabled only while situação funcional is index 3.
            .Enabled = False
        End With

        AddHandler mskVinculoPensionista.ButtonClick, AddressOf mskVinculoPensionista_ButtonClick
        AddHandler mskVinculoPensionista.Leave, AddressOf mskVinculoPensionista_Leave

        'ajustar a pos do txt obs
        txtObsAposent.Location = New Drawing.Point(txtObsAposent.Location.X, FrameOrigem.Location.Y + FrameOrigem.Size.Height + 85)
        ' The observation box starts 85 below the enlarged FrameOrigem. Its height is reduced so
        ' its bottom stays at the height of frmMunicipio.
        txtObsAposent.Size = New Drawing.Size(txtObsAposent.Size.Width, frmMunicipio.Size.Height - txtObsAposent.Location.Y)


        cmdInstituidor = parForm.Controls6.Add("VB.CommandButton", "cmdInstituidor", FrameOrigem)
        With cmdInstituidor
            .Caption = "Instituidor de Pensão"
            .Height = 515
            .TabIndex = 182
            .ToolTipText = "Informar o Instituidor de Pensão"
            .Top = 110
            .Width = 1815
            .Visible = True
            .Enabled = True
        End With
        ' Right-aligned inside FrameOrigem, 250 from the frame's right edge.
        cmdInstituidor.Left = FrameOrigem.Width - cmdInstituidor.Width - 250

        '------------

        fraInstituidorExterno = parForm.Controls6.Add("suComCtl.ocxFrame", "fraInstituidorExterno", FrameOrigem)
        ' Overlay for FrameOrigem. It is hidden until cmdInstituidor is clicked, and its height is
        ' matched to FrameOrigem at the end of Init.
        With fraInstituidorExterno
            .Top = 1
            .Left = 1
            .Width = 11015
            .Enabled = True
            .Visible = False
            .Caption = "Instituidor de Pensão"
        End With

        mskNomeInstituidor = parForm.Controls6.Add("suMask.ocxMask", "mskNomeInstituidor", fraInstituidorExterno)
        With mskNomeInstituidor
            .Height = 285

            .Left = 640
            .TabIndex = 138
            .Top = 420
            .Width = 5300

            .DataType = Global.SUControls.SUMaskDataType.suDTChar
            .MultiLine = False
            .HelpButton = False
            .Caption = "Nome:"
            .ConsiderNullAsZero = False
            .MaxLength = 100
            .Required = False
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollBarHorizontal
            .Text = ""
            .DisableCaptionDescription = False
            .Enabled = True
            .Visible = True
        End With

        mskNrCpfInstituidor = parForm.Controls6.Add("suMask.ocxMask", "mskNrCpfInstituidor", fraInstituidorExterno)
        With mskNrCpfInstituidor
            .Height = 315
            .Left = 640
            .TabIndex = 139
            .Tag = "100"
            .Top = 840
            .Width = 1260

            .Alignment = 0
            .Caption = "CPF:"
            .ConsiderNullAsZero = False
            .DataType = SUControls.SUMaskDataType.suDTInteger
            .Mask = "###.###.###-##"
            .Required = False
            .Scrollbars = SUControls.SUMaskScrollbars.suScrollBarHorizontal
            .Text = ""
            .DisableCaptionDescription = False
            .Enabled = True
            .Visible = True
        End With

        ' Tab indexes are set again once both controls exist, and mskNomeCargoOrigem moves from
        ' 143 to 145.
        mskNomeInstituidor.TabIndex = 138
        mskNrCpfInstituidor.TabIndex = 139

        mskNomeCargoOrigem.TabIndex = 145

        fraInstituidorExterno.Width = 11015

        'Incluir nova aba
        Me.IncluirNovaAba(parForm)

        Me.IncluirNovosCamposDesaposentadoria(parForm)

        ' Set last, once FrameOrigem has its final height, so the overlay covers the whole origem
        ' frame.
        fraInstituidorExterno.Height = FrameOrigem.Height

    End Sub

    ''' <summary>
    ''' Places the desaposentadoria date, its label and the motivo combo on Frame2, to the right of
    ''' cboSituacaoFuncional, all starting disabled. Only cboSituacaoFuncional_SelectedIndexChanged
    ''' enables them. The motivo combo is loaded last, so its blank item is index 0.
    ''' </summary>
    Private Sub IncluirNovosCamposDesaposentadoria(parForm As VB6Form)
        Dim cboSituacaoFuncional As SUControls.SUComboBox = parForm.Controls6("cboSituacaoFuncional")
        Me.frameTabContrato = parForm.Controls6("Frame2")

        Me.mskDataDesaposentadoria = parForm.Controls6.Add("suMask.ocxMask", "mskDataDesaposentadoria", Me.frameTabContrato)
        With Me.mskDataDesaposentadoria
            .Caption = "Data de Desaposentadoria"
            .Top = cboSituacaoFuncional.Top
            .Left = cboSituacaoFuncional.Left + cboSituacaoFuncional.Width + 200
            .Width = 3250
            .Height = 255
            .Enabled = False
            .Visible = True
            .Text = ""
            .MaxLength = 10
            .DataType = SUControls.SUMaskDataType.suDTDate
            .Mask = "DD/MM/YYYY"
            .Description = ""
        End With

        Me.dscMotivoDesaposentadoria = parForm.Controls6.Add("VB.Label", "dscMotivoDesaposentadoria", Me.frameTabContrato)
        With Me.dscMotivoDesaposentadoria
            .Caption = "Motivo:"
            .Top = cboSituacaoFuncional.Top + 60
            ' The label starts 700 before the date field's right end, and the combo starts where
            ' the label ends.
            .Left = Me.mskDataDesaposentadoria.Left + Me.mskDataDesaposentadoria.Width - 700
            .Height = 240
            .Alignment = 1
            .Visible = True
        End With

        Me.cboMotivoDesaposentadoria = parForm.Controls6.Add("VB.ComboBox", "cboMotivoDesaposentadoria", Me.frameTabContrato)
        With Me.cboMotivoDesaposentadoria
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = Me.mskDataDesaposentadoria.Top
            .Left = Me.dscMotivoDesaposentadoria.Left + Me.dscMotivoDesaposentadoria.Width
            .Width = 5450
            .Visible = True
            .Enabled = False
        End With

        Me.CarregarItensComboMotivoDesaposentadoria()
    End Sub

    ''' <summary>
    ''' Checks a typed especificação code only when it was modified and filled. BuscarDescricaoEId
    ''' looks the Codigo up in DORVOLIXEspecificacaoVinculoInativo. A blank Description afterwards
    ''' means not found, which shows a message and returns focus.
    ''' </summary>
    Private Sub mskEspecVinculoInativo_Leave(sender As Object, e As EventArgs)
        Try
            'Sai imediatamente se não foi modificado
            If supValidaCampo(mskEspecVinculoInativo) = False Then
                Exit Sub
            End If

            'Verifica preenchimento
            If supCampoPreenchido(mskEspecVinculoInativo) = False Then
                Exit Sub
            End If

            BuscarDescricaoEId(mskEspecVinculoInativo, "DORVOLIXEspecificacaoVinculoInativo", "Codigo", "Descricao")

            If String.IsNullOrWhiteSpace(mskEspecVinculoInativo.Description) Then
                supSMsgBox("Especificação do Vínculo de Inativo não cadastrado.", vbExclamation)
                supVoltaCampo(mskEspecVinculoInativo)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskVinculoPensionista_Leave(sender As Object, e As EventArgs)
        Try
            'Sai imediatamente se não foi modificado
            If supValidaCampo(mskVinculoPensionista) = False Then
                Exit Sub
            End If

            'Verifica preenchimento
            If supCampoPreenchido(mskVinculoPensionista) = False Then
                Exit Sub
            End If

            BuscarDescricaoEId(mskVinculoPensionista, "DORVOLIXEspecificacaoVinculoPensionista", "Codigo", "Descricao")


            If String.IsNullOrWhiteSpace(mskVinculoPensionista.Description) Then
                supSMsgBox("Especificação do Vínculo de Pensionista não cadastrado.", vbExclamation)
                supVoltaCampo(mskVinculoPensionista)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the glb* globals the generic lookup reads (connection, title, table, columns, captions
    ''' and the return list "Codigo Id Descricao") and opens it. On a selection, the first
    ''' supRetiraRetorno call goes to Text and the second to Tag; Gravar saves the Tag and Ler joins
    ''' it to the Id. Cancelling returns focus and restores the mouse pointer.
    ''' </summary>
    Private Sub mskEspecVinculoInativo_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Especificação do Vínculo de Inativo"
            glbNomeTabela = "DORVOLIXEspecificacaoVinculoInativo"
            glbCampo = "[Codigo][Descricao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "Codigo Id Descricao"

            glbSQL = "Select * from DORVOLIXEspecificacaoVinculoInativo order by Codigo"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskEspecVinculoInativo.Text = supRetiraRetorno
                mskEspecVinculoInativo.Tag = supRetiraRetorno

                mskEspecVinculoInativo.Description = glbItemSelect
            Else
                supVoltaCampo(mskEspecVinculoInativo)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(mskEspecVinculoInativo.Text) Then
                supVoltaCampo(mskEspecVinculoInativo)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow for DORVOLIXEspecificacaoVinculoPensionista. Tag ends up with the value
    ''' Gravar writes to IdEspecificacaoVinculoPensionista.
    ''' </summary>
    Private Sub mskVinculoPensionista_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Especificação do Vínculo de Pensionista"
            glbNomeTabela = "DORVOLIXEspecificacaoVinculoPensionista"
            glbCampo = "[Codigo][Descricao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "Codigo Id Descricao"

            glbSQL = "Select * from DORVOLIXEspecificacaoVinculoPensionista order by Codigo"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskVinculoPensionista.Text = supRetiraRetorno
                mskVinculoPensionista.Tag = supRetiraRetorno

                mskVinculoPensionista.Description = glbItemSelect
            Else
                supVoltaCampo(mskVinculoPensionista)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If String.IsNullOrWhiteSpace(mskVinculoPensionista.Text) Then
                supVoltaCampo(mskVinculoPensionista)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Recomputes field enablement whenever situação funcional changes. Index 2 enables only the
    ''' inativo field and clears the pensionista field and its Tag, and index 3 does the reverse.
    ''' The desaposentadoria fields are disabled every time and cleared for any index above 1. They
    ''' are re-enabled only at index 1 when mskcdTipoAposentadoria has a description.
    ''' </summary>
    Private Sub cboSituacaoFuncional_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        Me.mskEspecVinculoInativo.Enabled = Me.cboSituacaoFuncional.ListIndex = 2
        Me.mskVinculoPensionista.Enabled = Me.cboSituacaoFuncional.ListIndex = 3
        If Me.mskEspecVinculoInativo.Enabled = False Then
            Me.mskEspecVinculoInativo.Clear()
            ' Tag is cleared too: Gravar writes the Tag, not the Text, so a leftover Id would
            ' otherwise be saved.
            Me.mskEspecVinculoInativo.Tag = String.Empty
        End If

        If Me.mskVinculoPensionista.Enabled = False Then
            Me.mskVinculoPensionista.Clear()
            Me.mskVinculoPensionista.Tag = String.Empty
        End If

        Me.mskDataDesaposentadoria.Enabled = False
        Me.cboMotivoDesaposentadoria.Enabled = False

        If Me.cboSituacaoFuncional.ListIndex > 1 Then
            Me.mskDataDesaposentadoria.Clear()
            ' Index 0 is the blank motivo, which Gravar writes as NULL.
            Me.cboMotivoDesaposentadoria.ListIndex = 0
        End If

        ' Example: at index 1 with no tipo de aposentadoria description, both desaposentadoria
        ' fields stay disabled, and ValidarCamposTCE does not require them.
        If Not String.IsNullOrWhiteSpace(Me.mskcdTipoAposentadoria.Description) And Me.cboSituacaoFuncional.ListIndex = 1 Then
            Me.mskDataDesaposentadoria.Enabled = Me.cboSituacaoFuncional.ListIndex = 1
            Me.cboMotivoDesaposentadoria.Enabled = Me.cboSituacaoFuncional.ListIndex = 1
        End If
    End Sub


    ''' <summary>
    ''' Loads the contract's TCE data into the controls. LimparForm runs first, so fields without
    ''' stored rows show empty. Three reads follow: DORVOLIX_INSTITUIDOR_PENSAO for the instituidor,
    ''' DORVOLIX_PENSIONISTA for the cargo name, and DORVOLIX_FUNCIONARIO joined to its lookup
    ''' tables. If either of the first two queries fails, the sub exits early and the later fields
    ''' stay empty.
    ''' </summary>
    Public Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Me.parametrosForm = parParametros
        Dim rst As DAORecordset = Nothing

        Try
            Dim strSQL As String = ""

            strSQL = "SELECT * "
            Call Me.LimparForm()

            If supConsultaSQL(strSQL & _
                             " FROM DORVOLIX_INSTITUIDOR_PENSAO " & _
                             " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString) & _
                             " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString), 0, glbDatabaseEmpresaODBC, rst) = False Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            With (rst)
                If (rst.EOF = False) Then
                    mskNomeInstituidor.Text = (rst("DS_NOME").Value)
                    ' A stored CPF of 0 shows as empty. This matches GravaOrigemPensao, where Val
                    ' of an empty CPF writes 0.
                    If rst("NR_CPF").Value = 0 Then
                        mskNrCpfInstituidor.Text = ""
                    Else
                        mskNrCpfInstituidor.Text = (rst("NR_CPF").Value)
                    End If
                End If
            End With

            If supConsultaSQL("SELECT * " & _
                              " FROM DORVOLIX_PENSIONISTA " & _
                              " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString) & _
                              " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString), 0, glbDatabaseEmpresaODBC, rst) = False Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            With (rst)
                If (rst.EOF = False) Then
                    mskNomeCargoOrigem.Text = (rst("DS_CARGO").Value)
                End If
            End With

            ' rst is reused for the next query, so the current recordset is closed first.
            rst.FecharRecordSet()
            Dim sql As String = String.Format("
SELECT    
    descricaoHabilitacao,
    penalidadeDisciplinar,
    numeroDescisaoJudicial,
    dataDescisaoJudicial,
    nrEspecificacaoInativo,
    V.Codigo AS CodigoEspecificacaoVinculoInativo,
    V.Descricao  AS DescricaoEspecificacaoVinculoInativo,
    IdEspecificacaoVinculoPensionista,
    P.Codigo AS CodigoEspecificacaoVinculoPensionista,
    P.Descricao  AS DescricaoEspecificacaoVinculoPensionista,
    f.DescricaoHabilitacao,
    f.penalidadeDisciplinar,
    f.numeroDescisaoJudicial,
    f.dataDescisaoJudicial,
    f.IdTipoParecerInterno,
    TPI.Codigo AS CodigoTipoParecerInterno,
    TPI.Descricao AS DescricaoTipoParecerInterno,
    dataEventoDesaposentadoria,
    idMovimentacaoDesaposentadoria,
    TMA.Descricao as DescricaoMovimentacaoDesaposentadoria,
    cdUfEnteOrigemDestino,
    cdMunicipioEnteOrigemDestino,
    IdTipoUnidadeGestoraOrigemDestino,
    CodigoEnte,
    idTipoOnus,
    TTO.Descricao as DescricaoTipoOnus
FROM DORVOLIX_FUNCIONARIO F
    LEFT JOIN DORVOLIXEspecificacaoVinculoInativo V ON V.Id = F.nrEspecificacaoInativo
    LEFT JOIN DORVOLIXEspecificacaoVinculoPensionista P ON P.Id = F.IdEspecificacaoVinculoPensionista
    LEFT JOIN DORVOLIXTipoParecerInterno TPI ON TPI.Id = f.IdTipoParecerInterno
    LEFT JOIN DORVOLIXTipoMovimentacaoadmissao TMA ON TMA.id = F.idMovimentacaoDesaposentadoria
    LEFT JOIN DORVOLIXTipoOnus TTO ON TTO.Id = F.idTipoOnus
WHERE cdMatricula = {0}
  AND sqContrato = {1}",
                                    parParametros.FieldByName("CdMatricula").AsInteger,
                                    parParametros.FieldByName("SqContrato").AsInteger)
            ' The LEFT JOINs keep the row when a lookup id is null or has no match, and the joined
            ' Codigo and Descricao columns then come back null.
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rst)

            If rst.EOF = False Then
                mskHabilitacao.Text = rst("descricaoHabilitacao").Value
                ' Any value other than 1, including 0, selects "Não" at index 2.
                cboPenalidadeDisciplinar.SelectedIndex = If(rst("penalidadeDisciplinar").Value = 1, 1, 2)
                Me.mskNumDescisaoJudicial.Text = rst("numeroDescisaoJudicial").Value
                Me.mskDAtaDescisaoJudicial.Text = rst("dataDescisaoJudicial").Value
                ' The date field is enabled only when a date was stored, the same rule the number
                ' field's Leave handler applies.
                Me.mskDAtaDescisaoJudicial.Enabled = (rst("dataDescisaoJudicial").Value).ToString.Length > 0

                If Not IsNull(rst("nrEspecificacaoInativo").Value) Then
                    Me.mskEspecVinculoInativo.Text = rst("CodigoEspecificacaoVinculoInativo").Value
                    Me.mskEspecVinculoInativo.Description = rst("DescricaoEspecificacaoVinculoInativo").Value
                    ' Tag takes the stored Id because Gravar saves the Tag. The Codigo goes into
                    ' Text for display.
                    Me.mskEspecVinculoInativo.Tag = CInt(rst("nrEspecificacaoInativo").Value)
                End If

                If Not IsNull(rst("IdEspecificacaoVinculoPensionista").Value) Then
                    Me.mskVinculoPensionista.Text = rst("CodigoEspecificacaoVinculoPensionista").Value
                    Me.mskVinculoPensionista.Description = rst("DescricaoEspecificacaoVinculoPensionista").Value
                    Me.mskVinculoPensionista.Tag = CInt(rst("IdEspecificacaoVinculoPensionista").Value)
                End If

                If Not IsNull(rst("IdTipoParecerInterno").Value) Then
                    Dim item As String = $"{CInt(rst("IdTipoParecerInterno").Value)} - {rst("DescricaoTipoParecerInterno").Value}"
                    cboTipoParecerControleInterno.Text = item
                End If

                mskDataDesaposentadoria.Text = rst("dataEventoDesaposentadoria").Value


                If Not IsNull(rst("idMovimentacaoDesaposentadoria").Value) Then
                    Dim item As String = $"{CInt(rst("idMovimentacaoDesaposentadoria").Value)} - {rst("DescricaoMovimentacaoDesaposentadoria").Value}"
                    cboMotivoDesaposentadoria.Text = item
                End If

                'cdUfEnteOrigemDestino
                If Not IsNull(rst("cdUfEnteOrigemDestino").Value) Then
                    ' The UF must be resolved before the município, because the município lookup
                    ' below reads the UF from Tag. Three supRetiraRetorno calls then fill Text,
                    ' Description and Tag, the same way the UF Leave handler does.
                    glbItemSelect = ProcuraUF("105", rst("cdUfEnteOrigemDestino").Value)
                    If glbItemSelect <> String.Empty Then
                        mskCdUfEnteOrigemDestino.Text = supRetiraRetorno
                        mskCdUfEnteOrigemDestino.Description = supRetiraRetorno
                        mskCdUfEnteOrigemDestino.Tag = supRetiraRetorno
                    End If
                End If

                'cdMunicipioEnteOrigemDestino
                If Not IsNull(rst("cdMunicipioEnteOrigemDestino").Value) Then
                    mskCdMunicipioEnteOrigemDestino.Text = CInt(rst("cdMunicipioEnteOrigemDestino").Value)
                    mskCdMunicipioEnteOrigemDestino.Description = ProcuraMunicipio("105", Val(mskCdUfEnteOrigemDestino.Tag), Val(mskCdMunicipioEnteOrigemDestino.Text))
                End If

                'IdTipoUnidadeGestoraOrigemDestino
                If Not IsNull(rst("IdTipoUnidadeGestoraOrigemDestino").Value) Then
                    ' Selects the item whose ItemData equals the stored Id.
                    cboTipoEnteOrigemDestino.SetIndexFromItemData(CInt(rst("IdTipoUnidadeGestoraOrigemDestino").Value))
                End If

                'CodigoEnte
                mskUnidadeGestora.Text = rst("CodigoEnte").Value

                'IdTipoOnus
                If Not modComum.IsNullOrEmpty(rst("IdTipoOnus").Value) Then
                    ' Linear search of ItemData for the stored Id. Without a match, the combo
                    ' keeps the -1 set by LimparForm.
                    For ix = 0 To cboTipoOnus.Items.Count - 1
                        If cboTipoOnus.ItemData(ix) = CInt(rst("IdTipoOnus").Value) Then
                            cboTipoOnus.SelectedIndex = ix
                            Exit For
                        End If
                    Next
                End If
            End If


            ' Runs last. When the vínculo does not map to code 9, the Ente fields just loaded are
            ' cleared and the frame is disabled.
            ObterCodigoTipoVinculoTce(False)

        Finally
            ' Runs in Finally, so the recordset is closed even when one of the early Exit Sub
            ' paths is taken.
            rst.FecharRecordSet()
        End Try

    End Sub

    ''' <summary>
    ''' Runs the checks and writes in a fixed order and stops at the first False. The order is:
    ''' confirmation for a blank parecer or penalidade, field validation, then the instituidor,
    ''' cargo and funcionário tables. A later failure leaves the earlier writes in place. parIncluir
    ''' is not used, because each write chooses insert or update by looking for an existing row.
    ''' </summary>
    Public Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        If Not Me.ValidarCampoParecerInterno(parParametros) Then
            Return False
        End If

        If Not Me.ValidarCamposTCE(parParametros) Then
            Return False
        End If

        If Not Me.GravaOrigemPensao(parParametros) Then
            Return False
        End If

        If Not Me.GravaCargo(parParametros) Then
            Return False
        End If

        If Not Me.GravarFuncionario(parParametros) Then
            Return False
        End If

        Return True
    End Function

    Private Function ValidarCampoParecerInterno(parParametros As clsContainer) As Boolean
        ' Or evaluates both combos. The question defaults to No (vbDefaultButton2). On No, focus
        ' goes to the parecer combo if it is blank, otherwise to the penalidade combo. On Yes,
        ' saving goes on with the blanks, which Gravar writes as NULL for parecer and 0 for
        ' penalidade.
        If (Me.cboTipoParecerControleInterno.ListIndex = 0 Or Me.cboPenalidadeDisciplinar.ListIndex = 0) AndAlso
            supFMsgBox("O campos Penalidade Disciplinar e/ou Parecer Controle Interno não foram informados. Confirma a gravação do Registro de Contrato?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbNo Then
            If Me.cboTipoParecerControleInterno.ListIndex = 0 Then
                supVoltaCampo(Me.cboTipoParecerControleInterno)
                Return False
            End If
            supVoltaCampo(Me.cboPenalidadeDisciplinar)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks the required fields for the current situação and the Ente frame, and returns False
    ''' before any write when one fails. It then inserts or updates DORVOLIX_FUNCIONARIO and makes sure
    ''' a DORVOLIXCadastro row exists.
    ''' </summary>
    Private Function GravarFuncionario(parParametros As clsContainer) As Boolean
        Dim rst As DAORecordset = Nothing

        ' The especificação matching the situação is required only at index 2 (inativo) or 3
        ' (pensionista). supCampoPreenchido makes the final decision, and focus returns on
        ' failure.
        If String.IsNullOrWhiteSpace(Me.mskEspecVinculoInativo.Text) AndAlso
        Me.cboSituacaoFuncional.ListIndex = 2 AndAlso Not supCampoPreenchido(Me.mskEspecVinculoInativo) Then
            supVoltaCampo(Me.mskEspecVinculoInativo)
            Return False
        End If
        If String.IsNullOrWhiteSpace(Me.mskVinculoPensionista.Text) AndAlso
        Me.cboSituacaoFuncional.ListIndex = 3 AndAlso Not supCampoPreenchido(Me.mskVinculoPensionista) Then
            supVoltaCampo(Me.mskVinculoPensionista)
            Return False
        End If
        ' Called with the message enabled. It returns False only when the vínculo field is blank
        ' or 0. It also sets whether the Ente frame is enabled, and the checks below depend on
        ' that.
        If Not ObterCodigoTipoVinculoTce() Then
            Return False
        End If

        ' While the frame is enabled, every Ente field is required and checked in screen order:
        ' UF, município, tipo, ônus, código.
        If Me.frameEnteOrigemDestino.Enabled Then
            If Not supCampoPreenchido(mskCdUfEnteOrigemDestino) Then
                supVoltaCampo(mskCdUfEnteOrigemDestino)
                Return False
            End If

            If Not supCampoPreenchido(mskCdMunicipioEnteOrigemDestino) Then
                supVoltaCampo(mskCdMunicipioEnteOrigemDestino)
                Return False
            End If

            If Not supCampoPreenchido(cboTipoEnteOrigemDestino) Then
                supVoltaCampo(cboTipoEnteOrigemDestino)
                Return False
            End If

            'cboTipoOnus
            If Not supCampoPreenchido(cboTipoOnus) Then
                supVoltaCampo(cboTipoOnus)
                Return False
            End If

            'mskUnidadeGestora
            If Not supCampoPreenchido(mskUnidadeGestora) Then
                supVoltaCampo(mskUnidadeGestora)
                Return False
            End If
        End If

        Dim sql As String
        Try
            Dim id As Integer
            sql = String.Format("
SELECT TOP 1 Id 
FROM DORVOLIX_FUNCIONARIO
WHERE cdMatricula = {0}
  AND sqContrato = {1}",
                                   parParametros.FieldByName("CdMatricula").AsInteger,
                                   parParametros.FieldByName("SqContrato").AsInteger)
            ' Looks for the contract's existing row. The Id found here picks UPDATE or INSERT
            ' below.
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rst)
            ' Single quotes are doubled so the text stays inside its SQL literal. For example,
            ' it's becomes it''s.
            Dim descricaoHabilitacao As String = Replace(mskHabilitacao.Text, "'", "''")
            id = 0
            If rst.EOF = False Then
                id = rst("Id").Value
            End If
            ' An Id above 0 means the contract already has a DORVOLIX_FUNCIONARIO row, which is
            ' updated; otherwise one is inserted. Penalidade is written as 1 only for "Sim" (index
            ' 1), and as 0 for both "Não" and the blank item. The five Ente fields are written as
            ' NULL whenever the frame is disabled, whatever the controls hold. Combos with a blank
            ' first item write NULL for index 0 or less. cboTipoEnteOrigemDestino has no blank
            ' item, so only -1 gives NULL there.
            If id > 0 Then
                'UPDATE
                sql = String.Format("
UPDATE DORVOLIX_FUNCIONARIO SET
    descricaoHabilitacao = '{0}',
    penalidadeDisciplinar = {1},
    numeroDescisaoJudicial = {2},
    dataDescisaoJudicial = {3},
    nrEspecificacaoInativo = {4},
    IdEspecificacaoVinculoPensionista = {5},
    IdTipoParecerInterno = {6}, 
    dataEventoDesaposentadoria =  {7}, 
    idMovimentacaoDesaposentadoria = {8},
    cdUfEnteOrigemDestino = {9},
    cdMunicipioEnteOrigemDestino = {10},
    IdTipoUnidadeGestoraOrigemDestino = {11},
    CodigoEnte = {12},
    IdTipoOnus = {13}

WHERE Id = {14}",
                                    descricaoHabilitacao,
                                    If(Me.cboPenalidadeDisciplinar.SelectedIndex = 1, 1, 0),
                                    If(String.IsNullOrWhiteSpace(Me.mskNumDescisaoJudicial.Text), "NULL", $"'{Replace(Me.mskNumDescisaoJudicial.Text, "'", "''")}'"),
                                    If(String.IsNullOrWhiteSpace(Me.mskDAtaDescisaoJudicial.Text), "NULL", $"'{Format6(Me.mskDAtaDescisaoJudicial.Text, "yyyy-MM-dd")}'"),
                                    If(String.IsNullOrWhiteSpace(mskEspecVinculoInativo.Tag), "NULL", mskEspecVinculoInativo.Tag),
                                    If(String.IsNullOrWhiteSpace(mskVinculoPensionista.Tag), "NULL", mskVinculoPensionista.Tag),
                                    If(Me.cboTipoParecerControleInterno.SelectedIndex <= 0, "NULL", cboTipoParecerControleInterno.ItemData(Me.cboTipoParecerControleInterno.SelectedIndex)),
                                    If(String.IsNullOrWhiteSpace(Me.mskDataDesaposentadoria.Text), "NULL", $"'{Format6(Me.mskDataDesaposentadoria.Text, "yyyy-MM-dd")}'"),
                                    If(Me.cboMotivoDesaposentadoria.SelectedIndex <= 0, "NULL", cboMotivoDesaposentadoria.ItemData(Me.cboMotivoDesaposentadoria.SelectedIndex)),
                                    If(Not Me.frameEnteOrigemDestino.Enabled, "NULL", Me.mskCdUfEnteOrigemDestino.Tag),
                                    If(Not Me.frameEnteOrigemDestino.Enabled, "NULL", CInt(Val(Me.mskCdMunicipioEnteOrigemDestino.Text))),
                                    If(Me.frameEnteOrigemDestino.Enabled, If(Me.cboTipoEnteOrigemDestino.SelectedIndex < 0, "NULL", cboTipoEnteOrigemDestino.ItemData(Me.cboTipoEnteOrigemDestino.SelectedIndex)), "NULL"),
                                    If(Not Me.frameEnteOrigemDestino.Enabled, "NULL", If(String.IsNullOrWhiteSpace(Me.mskUnidadeGestora.Text), "NULL", $"'{Replace(Me.mskUnidadeGestora.Text, "'", "''")}'")),
                                    If(Me.frameEnteOrigemDestino.Enabled, If(cboTipoOnus.SelectedIndex <= 0, "NULL", cboTipoOnus.ItemData(Me.cboTipoOnus.SelectedIndex)), "NULL"),
                                    id)

            Else

                ' The INSERT applies the same value rules as the UPDATE above, with cdMatricula
                ' and sqContrato added first. Dates are sent as yyyy-MM-dd text.
                sql = String.Format("
INSERT INTO DORVOLIX_FUNCIONARIO(
    cdMatricula,
    sqContrato,
    descricaoHabilitacao,
    penalidadeDisciplinar,
    numeroDescisaoJudicial,
    dataDescisaoJudicial,
    nrEspecificacaoInativo,
    IdEspecificacaoVinculoPensionista,
    IdTipoParecerInterno, 
    dataEventoDesaposentadoria,
    idMovimentacaoDesaposentadoria,
    cdUfEnteOrigemDestino,
    cdMunicipioEnteOrigemDestino,
    IdTipoUnidadeGestoraOrigemDestino,
    CodigoEnte,
    IdTipoOnus
)
VALUES(
    {0},
    {1},
    '{2}',
    {3},
    {4},
    {5},
    {6},
    {7},
    {8},
    {9},
    {10},
    {11},
    {12},
    {13},
    {14},
    {15}
)
",
                                    parParametros.FieldByName("CdMatricula").AsInteger,
                                    parParametros.FieldByName("SqContrato").AsInteger,
                                    descricaoHabilitacao,
                                    If(Me.cboPenalidadeDisciplinar.SelectedIndex = 1, 1, 0),
                                    If(String.IsNullOrWhiteSpace(Me.mskNumDescisaoJudicial.Text), "NULL", $"'{Replace(Me.mskNumDescisaoJudicial.Text, "'", "''")}'"),
                                    If(String.IsNullOrWhiteSpace(Me.mskDAtaDescisaoJudicial.Text), "NULL", $"'{Format6(Me.mskDAtaDescisaoJudicial.Text, "yyyy-MM-dd")}'"),
                                    If(String.IsNullOrWhiteSpace(mskEspecVinculoInativo.Tag), "NULL", mskEspecVinculoInativo.Tag),
                                    If(String.IsNullOrWhiteSpace(mskVinculoPensionista.Tag), "NULL", mskVinculoPensionista.Tag),
                                    If(Me.cboTipoParecerControleInterno.SelectedIndex <= 0, "NULL", cboTipoParecerControleInterno.ItemData(Me.cboTipoParecerControleInterno.SelectedIndex)),
                                    If(String.IsNullOrWhiteSpace(Me.mskDataDesaposentadoria.Text), "NULL", $"'{Format6(Me.mskDataDesaposentadoria.Text, "yyyy-MM-dd")}'"),
                                    If(Me.cboMotivoDesaposentadoria.SelectedIndex <= 0, "NULL", cboMotivoDesaposentadoria.ItemData(Me.cboMotivoDesaposentadoria.SelectedIndex)),
                                    If(Not Me.frameEnteOrigemDestino.Enabled, "NULL", Me.mskCdUfEnteOrigemDestino.Tag),
                                    If(Not Me.frameEnteOrigemDestino.Enabled, "NULL", CInt(Val(Me.mskCdMunicipioEnteOrigemDestino.Text))),
                                    If(Me.frameEnteOrigemDestino.Enabled, If(Me.cboTipoEnteOrigemDestino.SelectedIndex < 0, "NULL", cboTipoEnteOrigemDestino.ItemData(Me.cboTipoEnteOrigemDestino.SelectedIndex)), "NULL"),
                                    If(Not Me.frameEnteOrigemDestino.Enabled, "NULL", If(String.IsNullOrWhiteSpace(Me.mskUnidadeGestora.Text), "NULL", $"'{Replace(Me.mskUnidadeGestora.Text, "'", "''")}'")),
                                    If(Me.frameEnteOrigemDestino.Enabled, If(cboTipoOnus.SelectedIndex <= 0, "NULL", cboTipoOnus.ItemData(Me.cboTipoOnus.SelectedIndex)), "NULL"))

            End If

            funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)

            ' Closed before rst is reused for the DORVOLIXCadastro check.
            rst.FecharRecordSet()
            sql = String.Format("
SELECT TOP 1 CdMatricula 
FROM DORVOLIXCadastro
WHERE cdMatricula = {0}
  AND sqContrato = {1}",
                                   parParametros.FieldByName("CdMatricula").AsInteger,
                                   parParametros.FieldByName("SqContrato").AsInteger)
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rst)
            ' Creates the DORVOLIXCadastro row only when the contract has none, and an existing row is
            ' left unchanged. A new row takes the admission date for both dtLaudoSaude and
            ' dtDeclaracaoBens, and 0 for both flags.
            If rst.EOF Then
                sql = String.Format(" insert into DORVOLIXCadastro (CdMatricula,SqContrato,dtLaudoSaude,dtDeclaracaoBens,inAptidao,inEleitoral) 
values(
{0},
{1},
'{2}',
'{3}',
0,
0
)",
                                       parParametros.FieldByName("CdMatricula").AsInteger,
                                       parParametros.FieldByName("SqContrato").AsInteger,
                                       Format6(parParametros.FieldByName("dtAdmissao").AsString, "yyyy-MM-dd"),
                                       Format6(parParametros.FieldByName("dtAdmissao").AsString, "yyyy-MM-dd")
                        )

                funExecutaSQLEx(sql, 512, glbDatabaseEmpresaODBC)
            End If
            Return True
        Finally
            rst.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Keeps at most one DORVOLIX_INSTITUIDOR_PENSAO row per matrícula and contrato: it updates the row
    ''' when one is found and inserts it otherwise.
    ''' </summary>
    Private Function GravaOrigemPensao(parParametros As clsContainer) As Boolean
        Dim strSQL As String
        Dim rst As DAORecordset = Nothing

        Try
            If mskNomeInstituidor.Text = "" And mskNrCpfInstituidor.Text = "" Then ' não grava a origem do pensionista vazia

                ' Clearing both instituidor fields therefore removes any stored row. The result of
                ' the delete is not checked, and the function returns True.
                Call ExcluirOrigemPensao(parParametros)
                Return True
            Else
                strSQL = "SELECT * "
                strSQL = strSQL & " FROM DORVOLIX_INSTITUIDOR_PENSAO "
                strSQL = strSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
                strSQL = strSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

                If supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rst) = False Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Return False
                End If

                ' EOF means this contract has no row yet, so an INSERT is built. Otherwise the
                ' existing row is updated by matrícula and contrato.
                Dim blnInsert As Boolean = rst.EOF

                If blnInsert = True Then
                    strSQL = "INSERT INTO DORVOLIX_INSTITUIDOR_PENSAO (  "
                    strSQL = strSQL & "     CD_MATRICULA  "
                    strSQL = strSQL & "     ,SQ_CONTRATO  "
                    strSQL = strSQL & "     ,NR_CPF  "
                    strSQL = strSQL & "     ,DS_NOME  "
                    strSQL = strSQL & "     )  "
                    strSQL = strSQL & " VALUES ("
                    strSQL = strSQL & Val(parParametros.FieldByName("CdMatricula").AsString)
                    strSQL = strSQL & ", " & Val(parParametros.FieldByName("SqContrato").AsString)
                    ' The CPF is stored as a number through Val. An empty CPF becomes 0, which Ler
                    ' shows again as an empty field.
                    strSQL = strSQL & ", " & Val(mskNrCpfInstituidor.Text)
                    strSQL = strSQL & ", """ & supDuplicaAspas(mskNomeInstituidor.Text) & """"
                    strSQL = strSQL & "  ) "
                Else
                    strSQL = "UPDATE DORVOLIX_INSTITUIDOR_PENSAO SET "
                    strSQL = strSQL & " NR_CPF = " & Val(mskNrCpfInstituidor.Text)
                    strSQL = strSQL & " ,DS_NOME = """ & supDuplicaAspas(mskNomeInstituidor.Text) & """"
                    strSQL = strSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
                    strSQL = strSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)
                End If

                If supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) = False Then
                    Return False
                End If
            End If
            Return True
        Finally
            rst.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Deletes the contract's DORVOLIX_INSTITUIDOR_PENSAO row. Excluir calls it, and so does
    ''' GravaOrigemPensao when both instituidor fields are blank. It returns False only when
    ''' supExecutaSQL reports failure.
    ''' </summary>
    Private Function ExcluirOrigemPensao(parParametros As clsContainer) As Boolean
        If supExecutaSQL("DELETE FROM DORVOLIX_INSTITUIDOR_PENSAO " & _
                         "WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString) & _
                         " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString), 512, glbDatabaseEmpresaODBC) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same pattern as GravaOrigemPensao, applied to DORVOLIX_PENSIONISTA.DS_CARGO: select by
    ''' matrícula and contrato, then insert or update.
    ''' </summary>
    Private Function GravaCargo(parParametros As clsContainer) As Boolean
        Dim strSQL As String
        Dim rst As DAORecordset = Nothing

        Try
            ' A blank or spaces-only cargo removes the DORVOLIX_PENSIONISTA row instead of saving an
            ' empty one.
            If Trim(mskNomeCargoOrigem.Text) = "" Then
                Call ExluiCargo(parParametros)
                Return True
            Else
                strSQL = "SELECT * "
                strSQL = strSQL & " FROM DORVOLIX_PENSIONISTA "
                strSQL = strSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
                strSQL = strSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)

                If supConsultaSQL(strSQL, 0, glbDatabaseEmpresaODBC, rst) = False Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Return False
                End If

                ' EOF chooses INSERT, and otherwise the existing row is updated.
                Dim blnInsert As Boolean = rst.EOF

                If blnInsert = True Then
                    strSQL = "INSERT INTO DORVOLIX_PENSIONISTA (  "
                    strSQL = strSQL & "     CD_MATRICULA  "
                    strSQL = strSQL & "     ,SQ_CONTRATO  "
                    strSQL = strSQL & "     ,DS_CARGO  "
                    strSQL = strSQL & "     )  "
                    strSQL = strSQL & " VALUES ("
                    strSQL = strSQL & Val(parParametros.FieldByName("CdMatricula").AsString)
                    strSQL = strSQL & ", " & Val(parParametros.FieldByName("SqContrato").AsString)
                    strSQL = strSQL & ", """ & supDuplicaAspas(mskNomeCargoOrigem.Text) & """"
                    strSQL = strSQL & "  ) "
                Else
                    strSQL = "UPDATE DORVOLIX_PENSIONISTA SET "
                    strSQL = strSQL & " DS_CARGO = """ & supDuplicaAspas(mskNomeCargoOrigem.Text) & """"
                    strSQL = strSQL & " WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString)
                    strSQL = strSQL & " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString)
                End If

                If supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) = False Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Return False
                End If

                Return True
            End If
        Finally
            rst.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Deletes the pension origin, then the cargo, then DORVOLIX_FUNCIONARIO, and stops at the first
    ''' failure, leaving the later tables untouched.
    ''' </summary>
    Public Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        If Not Me.ExcluirOrigemPensao(parParametros) Then
            Return False
        End If

        If Not Me.ExluiCargo(parParametros) Then
            Return False
        End If

        If Not Me.ExcluirDORVOLIXFuncionario(parParametros) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Deletes the contract's DORVOLIX_FUNCIONARIO row. It returns False only when supExecutaSQL
    ''' reports failure.
    ''' </summary>
    Private Function ExcluirDORVOLIXFuncionario(parParametros As clsContainer) As Boolean

        If Not supExecutaSQL($"
DELETE FROM DORVOLIX_FUNCIONARIO
WHERE cdMatricula = {parParametros.FieldByName("CdMatricula").AsInteger}
  and sqContrato = {parParametros.FieldByName("SqContrato").AsInteger}",
                             512, glbDatabaseEmpresaODBC) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletes the contract's DORVOLIX_PENSIONISTA row. Excluir calls it, and so does GravaCargo
    ''' when the cargo name is blank.
    ''' </summary>
    Private Function ExluiCargo(parParametros As clsContainer) As Boolean
        If supExecutaSQL("DELETE FROM DORVOLIX_PENSIONISTA " & _
                             "WHERE CD_MATRICULA = " & Val(parParametros.FieldByName("CdMatricula").AsString) & _
                             " AND SQ_CONTRATO = " & Val(parParametros.FieldByName("SqContrato").AsString), 512, glbDatabaseEmpresaODBC) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Resets every TCE control without touching the host form's own fields. The especificação Tags
    ''' are cleared as well, because Gravar writes the Tag. Combos with a blank item go to index 0,
    ''' while cboTipoEnteOrigemDestino, which has none, and cboTipoOnus go to -1.
    ''' </summary>
    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
        mskNomeInstituidor.Clear()
        mskNrCpfInstituidor.Clear()
        mskNomeCargoOrigem.Clear()
        mskEspecVinculoInativo.Clear()
        mskEspecVinculoInativo.Tag = String.Empty
        mskVinculoPensionista.Clear()
        mskVinculoPensionista.Tag = String.Empty

        'novos campos
        mskHabilitacao.Text = String.Empty
        cboPenalidadeDisciplinar.ListIndex = 0
        mskDAtaDescisaoJudicial.Clear()
        mskNumDescisaoJudicial.Clear()
        mskDAtaDescisaoJudicial.Enabled = False
        cboTipoParecerControleInterno.ListIndex = 0
        cboTipoParecerControleInterno.Tag = 0

        'Motivo da Desaposentadoria
        mskDataDesaposentadoria.Clear()
        cboMotivoDesaposentadoria.ListIndex = 0

        'Ente do destino/Origem
        mskCdUfEnteOrigemDestino.Clear()
        mskCdUfEnteOrigemDestino.Description = String.Empty
        mskCdMunicipioEnteOrigemDestino.Clear()
        mskCdMunicipioEnteOrigemDestino.Description = String.Empty
        cboTipoEnteOrigemDestino.SelectedIndex = -1
        mskUnidadeGestora.Clear()

        cboTipoOnus.ListIndex = -1
    End Sub

    ''' <summary>
    ''' Only a non-empty CPF is checked, so a blank CPF passes.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        If Not String.IsNullOrWhiteSpace(Me.mskNrCpfInstituidor.Text) AndAlso Not supValidaCPF(Me.mskNrCpfInstituidor) Then
            supSMsgBox("Número do CPF inválido do Instituidor de Pensão.", vbExclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks the CPF on leave only when it was modified and is non-empty. An invalid CPF keeps
    ''' focus on the field.
    ''' </summary>
    Public Sub mskNrCpfInstituidor_Leave() Handles mskNrCpfInstituidor.Leave
        If (supValidaCampo(Me.mskNrCpfInstituidor) AndAlso Not String.IsNullOrWhiteSpace(Me.mskNrCpfInstituidor.Text) AndAlso Not supValidaCPF(Me.mskNrCpfInstituidor)) Then
            supSMsgBox("Número do CPF inválido do Instituidor de Pensão.", vbExclamation)
            supVoltaCampo(Me.mskNrCpfInstituidor)
        End If

    End Sub

    ''' <summary>
    ''' Same desaposentadoria rules as the end of ValidarCamposTCE: first the date, then the motivo,
    ''' each required only while its control is enabled.
    ''' </summary>
    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        If String.IsNullOrWhiteSpace(Me.mskDataDesaposentadoria.Text) And Me.mskDataDesaposentadoria.Enabled = True Then
            supSMsgBox("O campo Data da Desaposentadoria é obrigatório", vbExclamation)
            supVoltaCampo(Me.mskDataDesaposentadoria)
            Return False
        ElseIf Me.cboMotivoDesaposentadoria.ListIndex = 0 And Me.cboMotivoDesaposentadoria.Enabled Then
            supSMsgBox("O campo Motivo da Desaposentadoria é obrigatório", vbExclamation)
            supVoltaCampo(Me.cboMotivoDesaposentadoria)
            Return False
        End If

        Return True
    End Function


    ''' <summary>
    ''' Every listed control is flipped, so the origem group and fraInstituidorExterno stay in
    ''' opposite states; the frame starts hidden and the others visible. The caption always names
    ''' the group the next click will reveal.
    ''' </summary>
    Private Sub cmdInstituidor_Click() Handles cmdInstituidor.Click
        mskcdEntidade.Visible = Not mskcdEntidade.Visible
        mskcdMatriculaTit.Visible = Not mskcdMatriculaTit.Visible
        msksqContratoTit.Visible = Not msksqContratoTit.Visible
        mskcdVerbaSalario.Visible = Not mskcdVerbaSalario.Visible
        mskcdCargoOrigem.Visible = Not mskcdCargoOrigem.Visible
        mskNomeCargoOrigem.Visible = Not mskNomeCargoOrigem.Visible
        mskVinculoPensionista.Visible = Not mskVinculoPensionista.Visible
        cmdAtoLegal_004.Visible = Not cmdAtoLegal_004.Visible
        fraInstituidorExterno.Visible = Not fraInstituidorExterno.Visible

        If cmdInstituidor.Caption = "Instituidor de Pensão" Then
            cmdInstituidor.Caption = "Origem Inativo/Pensionista"
            cmdInstituidor.ToolTipText = "Informar a Origem Inativo/Pensionista"
        Else
            cmdInstituidor.Caption = "Instituidor de Pensão"
            cmdInstituidor.ToolTipText = "Informar o Instituidor de Pensão"
        End If
    End Sub

    ''' <summary>
    ''' Maps the employment vínculo code through DORVOLIX_Tipo_Vinculo_DePara to a TCE vínculo code.
    ''' A blank or 0 vínculo returns False before the query and leaves the frame as it is. With no
    ''' mapping, it returns True, warns only when exibirMsg is set, and leaves the code at 0.
    ''' Example: a mapped code of 9 enables the frame, and any other code disables it and clears its
    ''' five fields.
    ''' </summary>
    Private Function ObterCodigoTipoVinculoTce(Optional exibirMsg As Boolean = True) As Boolean
        Dim codigoTipoVinculoTCE As Integer = 0
        If Val(mskCdVinculoEmpregaticio.Text) = 0 Then
            Return False
        End If

        Dim sql As String = $"
SELECT TV.Codigo
FROM DORVOLIX_Tipo_Vinculo_DePara DP 
	INNER JOIN DORVOLIXTipoVinculo TV ON TV.Id = DP.CdTipoVinculoDORVOLIX
WHERE DP.CdTipoVinculoGP = {CInt(Val(mskCdVinculoEmpregaticio.Text))}"
        Dim rst As DAORecordset = DAODatabaseExtensions.ConsultarSql(glbDatabaseEmpresaODBC, sql)
        Try
            If rst.EOF Then
                If exibirMsg Then supSMsgBox("Tipo de vínculo do TCE não informado no Vínculo da Empresa.", vbExclamation)
                Return True
            End If
            codigoTipoVinculoTCE = rst("Codigo").Value
            Return True
        Finally
            rst.FecharRecordSet()
            ' Runs in Finally, so the frame is updated on both the mapped and the unmapped paths.
            Me.frameEnteOrigemDestino.Enabled = (codigoTipoVinculoTCE = 9)
            If Not Me.frameEnteOrigemDestino.Enabled Then
                mskCdUfEnteOrigemDestino.Clear()
                mskCdUfEnteOrigemDestino.Description = String.Empty
                mskCdMunicipioEnteOrigemDestino.Clear()
                mskCdMunicipioEnteOrigemDestino.Description = String.Empty
                cboTipoEnteOrigemDestino.SelectedIndex = -1
                mskUnidadeGestora.Clear()
                cboTipoOnus.SelectedIndex = -1
            End If
        End Try
    End Function

    ''' <summary>
    ''' Refuses deletion when any event row of the contract links to an event with SituacaoUId 6,
    ''' the case the message describes as already sent to the TCE. With no such row, deletion may go
    ''' ahead.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Dim rst As DAORecordset = Nothing
        Dim strSql As String = String.Format("select EVc.cdMatricula from DORVOLIX_EVENTOFUNCIONARIO EVC left join DORVOLIX_EVENTOS EV on EV.UId = EVC.EventoUId
where cdMatricula = {0}
  and sqContrato = {1}
and EV.SituacaoUId = 6",
                                            Val(parParametros.FieldByName("cdMatricula").AsString),
                                            Val(parParametros.FieldByName("sqContrato").AsString)
                                             )
        Try
            funConsultaSQLEx(strSql, 512, glbDatabaseEmpresaODBC, rst)

            If rst.EOF = False Then
                supSMsgBox("O contrato já foi enviado ao TCE e não permite a exclusão.", vbExclamation)
                Return False
            End If

        Finally
            rst.FecharRecordSet()
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Grid rows may always be inserted or deleted.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid

        Return True

    End Function


    ''' <summary>
    ''' Loads through clsContainer instead of a recordset. A blank item (ItemData 0) comes first,
    ''' then "Codigo - descricao" items with the Id in ItemData; Ler and Gravar both match on that
    ''' Id.
    ''' </summary>
    Private Sub CarregarItensTipoOnus()
        Dim obj As clsContainer = ObterListaDORVOLIXTipoOnus()
        cboTipoOnus.AddItem("")
        cboTipoOnus.ItemData(0) = 0
        While obj.EOF = False
            Dim item As String = $"{obj.Fields("Codigo").AsInteger} - {obj.Fields("descricao").AsString}"
            cboTipoOnus.AddItem(item)
            cboTipoOnus.ItemData(cboTipoOnus.Items.Count - 1) = obj.Fields("Id").AsInteger
            obj.MoveNext()
        End While
    End Sub

    Private Function ObterListaDORVOLIXTipoOnus() As clsContainer
        Dim obj As New clsContainer

        Dim sql As String = "
select 
	Id,
	Codigo, 
	Descricao 
from DORVOLIXTipoOnus
order by codigo"
        obj.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
        Return obj
    End Function

    ''' <summary>
    ''' Runs only for a modified value. The result of supCampoPreenchido is not used here;
    ''' GravarFuncionario enforces the requirement while the Ente frame is enabled.
    ''' </summary>
    Private Sub cboTipoOnus_Leave() Handles cboTipoOnus.Leave
        'Sai imediatamente se não foi modificado
        If supValidaCampo(cboTipoOnus) = False Then Exit Sub

        supCampoPreenchido(cboTipoOnus)
    End Sub

    ''' <summary>
    ''' Same pattern as cboTipoOnus_Leave: the check runs only when the value changed, and saving is
    ''' blocked later by GravarFuncionario.
    ''' </summary>
    Private Sub mskUnidadeGestora_Leave() Handles mskUnidadeGestora.Leave
        'Sai imediatamente se não foi modificado
        If supValidaCampo(mskUnidadeGestora) = False Then Exit Sub

        supCampoPreenchido(mskUnidadeGestora)
    End Sub

    ''' <summary>
    ''' Interface members with fixed results: intervals are always accepted, and the afastamento
    ''' type is 0.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Int32 Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
