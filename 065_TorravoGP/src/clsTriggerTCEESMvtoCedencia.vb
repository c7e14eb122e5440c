' Adds a block of cession-term fields to the host movement form, keeps their values per grid row
' in an in-memory container, and reads, writes and deletes them in the TCEESCessaoGP table. Init
' must run first, because it assigns every control field and the container that the other methods
' use. It builds the controls and the container schema only on its first call, and on every call
' it re-lays out the form through AumentarForm or DiminuirForm. Ler loads the database record for
' a matricula and contract into the controls and the container, Critica keeps the container in
' step with grid operations matched by the "row" field, and ValidarCampos gates Gravar, which
' inserts or updates the container's current record. The two combos display list positions 0 to 2,
' while the table and the container hold the ItemData codes 1 to 3, so every load and save
' converts between the two.
Imports SULibrary.modSULIB
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SUControls.SUMask
Imports System.Math
Imports VBLibrary
Imports VBLibrary.Constants

''' <summary>
''' Host-form integration for the ITriggerTCE contract; every interface member below is routed
''' through the same container and the same control fields.
''' </summary>
Public Class clsTriggerTCEESMvtoCedencia
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by HeightCamposTCE; no other code in this class reads it.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    ''' <summary>
    ''' Host form, reassigned by Init, AumentarForm and DiminuirForm from the form passed to each
    ''' call.
    ''' </summary>
    Private WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' Existing controls of the host form, fetched by name rather than created here; only their
    ''' position or tab order is changed.
    ''' </summary>
    Private WithEvents fraEntidade As VB6Frame
    Private WithEvents lblObservacao As VB6Label
    Private WithEvents txtObservacao As SUControls.SUMask


    Private WithEvents cmdOK As VB6CommandButton
    Private WithEvents cmdCancela As VB6CommandButton
    Private WithEvents trgHistoricoCedencia As SUControls.SUGrid

    ''' <summary>
    ''' Controls created by Init inside fraInfoTCEES; the later methods find them again through
    ''' parForm.Controls6 under the names given at creation.
    ''' </summary>
    Private WithEvents fraInfoTCEES As VB6Frame
    Private WithEvents ocxMaskAnoTermo As SUMask
    Private WithEvents lblCdUnidadeGestora As VB6Label
    Private WithEvents txtCdUnidadeGestora As SUMask
    Private WithEvents ocxCNPJGestora As SUMask
    Private WithEvents ocxNomeUnidadeGestora As SUMask
    Private WithEvents lblPrevidenciaGestora As VB6Label
    Private WithEvents cmbPrevGestora As VB6ComboBox
    Private WithEvents lblCargoUnidadeGestora As VB6Label
    Private WithEvents ocxCargoUnidadeGestora As SUMask
    Private WithEvents lblFundoPrevGestora As VB6Label
    Private WithEvents cmbFundoPrevGestora As VB6ComboBox
    Private WithEvents ocxCNPJFundoPrevGestora As SUMask
    Private WithEvents ocxNumeroTermoCessao As SUMask

    ''' <summary>
    ''' One record per grid row, keyed by the "row" field; an "id" of 0 or blank makes Gravar insert
    ''' rather than update.
    ''' </summary>
    Private locContainer As clsContainer
    ''' <summary>
    ''' False until Init has built the controls and the container, so a repeated Init only re-runs
    ''' the resize check.
    ''' </summary>
    Private triggerJaCarregado As Boolean

    ''' <summary>
    ''' Left empty; this trigger reacts to nothing through the Evento hook.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
    End Sub

    ''' <summary>
    ''' Has no Implements clause and no body, so nothing reaches it through the interface.
    ''' </summary>
    Private Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs As String())
    End Sub


    ''' <summary>
    ''' Larger layout used when Init's eSocial check passes: the form grows, the TCE block shifts
    ''' down 1400 and the controls inside it shift down 200, and the observation and button rows
    ''' follow.
    ''' </summary>
    Public Sub AumentarForm(parForm As VB6Form)

        Me.FORM_ME = parForm
        ' Starting from the 9775 that Init sets, the form becomes 10775; a later Init whose grow
        ' check fails then sees more than 10774 and calls DiminuirForm.
        FORM_ME.Height += 1000

        ' Each control is looked up again by name, so the method also works on a form whose fields
        ' this instance has not yet assigned.
        Me.fraEntidade = parForm.Controls6("fraEntidade")

        With Me.fraEntidade
            .Top = 1420
            .Height = 8810
        End With

        Me.fraInfoTCEES = parForm.Controls6("fraInfoTCEES")
        ' 1420 + 2025 = 3445, which is 1400 below the 2045 that Init and DiminuirForm use.
        Me.fraInfoTCEES.Top = 1420 + 2025

        ' Tops inside the frame are 200 higher than in Init (300 becomes 500, 660 becomes 860);
        ' the fund label is the exception and moves 240, from 2218 to 2458.
        Me.ocxMaskAnoTermo = parForm.Controls6("ocxMaskAnoTermo")
        ocxMaskAnoTermo.Top = 500

        Me.lblCdUnidadeGestora = parForm.Controls6("lblCdUnidadeGestora")
        Me.lblCdUnidadeGestora.Top = 500

        Me.txtCdUnidadeGestora = parForm.Controls6("txtCdUnidadeGestora")
        Me.txtCdUnidadeGestora.Top = 440
        Me.ocxNomeUnidadeGestora = parForm.Controls6("ocxNomeUnidadeGestora")
        Me.ocxNomeUnidadeGestora.Top = 860
        Me.ocxCargoUnidadeGestora = parForm.Controls6("ocxCargoUnidadeGestora")
        Me.ocxCargoUnidadeGestora.Top = 1265
        Me.ocxCNPJGestora = parForm.Controls6("ocxCNPJGestora")
        Me.ocxCNPJGestora.Top = 1640

        Me.lblPrevidenciaGestora = parForm.Controls6("lblPrevidenciaGestora")
        Me.lblPrevidenciaGestora.Top = 2060

        cmbPrevGestora = parForm.Controls6("cmbPrevGestora")
        cmbPrevGestora.Top = 2000

        Me.lblFundoPrevGestora = parForm.Controls6("lblFundoPrevGestora")
        Me.lblFundoPrevGestora.Top = 2458
        cmbFundoPrevGestora = parForm.Controls6("cmbFundoPrevGestora")
        cmbFundoPrevGestora.Top = 2400
        ocxCNPJFundoPrevGestora = parForm.Controls6("ocxCNPJFundoPrevGestora")
        ocxCNPJFundoPrevGestora.Top = 2820
        ocxNumeroTermoCessao = parForm.Controls6("ocxNumeroTermoCessao")
        ocxNumeroTermoCessao.Top = 3200

        Me.lblObservacao = parForm.Controls6("lblObservacao")
        Me.txtObservacao = parForm.Controls6("txtObservacao")
        ' The observation label and box move 1300 and the buttons below move 1400, so they stay
        ' clear of the frame that was pushed down.
        lblObservacao.Top = 5945 + 1300
        txtObservacao.Top = 6240 + 1300
        Me.cmdCancela = parForm.Controls6("cmdCancela")
        Me.cmdOK = parForm.Controls6("cmdOK")
        Me.cmdOK.Top = 6020 + 1400
        Me.cmdCancela.Top = 6440 + 1400
        ' Repaints so the new positions show at once.
        Me.FORM_ME.Refresh()
    End Sub

    ''' <summary>
    ''' Restores the layout that Init creates: same frame top, same inner tops, and the same
    ''' observation and button positions.
    ''' </summary>
    Public Sub DiminuirForm(parForm As VB6Form)

        FORM_ME = parForm
        ' Undoes the +1000 from AumentarForm, for example 10775 back to 9775.
        FORM_ME.Height -= 1000
        Me.fraEntidade = parForm.Controls6("fraEntidade")
        ' Gives 1320, the same top that Init assigns.
        Me.fraEntidade.Top = 1420 - 100

        Me.fraInfoTCEES = parForm.Controls6("fraInfoTCEES")
        ' Matches Init's 1420 + 625.
        Me.fraInfoTCEES.Top = 2045
        Me.ocxMaskAnoTermo = parForm.Controls6("ocxMaskAnoTermo")
        Me.ocxMaskAnoTermo.Top = 300
        Me.lblCdUnidadeGestora = parForm.Controls6("lblCdUnidadeGestora")
        Me.lblCdUnidadeGestora.Top = 300
        Me.txtCdUnidadeGestora = parForm.Controls6("txtCdUnidadeGestora")
        Me.txtCdUnidadeGestora.Top = 240

        Me.ocxNomeUnidadeGestora = parForm.Controls6("ocxNomeUnidadeGestora")
        Me.ocxNomeUnidadeGestora.Top = 660

        ocxCargoUnidadeGestora = parForm.Controls6("ocxCargoUnidadeGestora")
        ocxCargoUnidadeGestora.Top = 1065
        Me.ocxCNPJGestora = parForm.Controls6("ocxCNPJGestora")
        Me.ocxCNPJGestora.Top = 1440

        Me.lblPrevidenciaGestora = parForm.Controls6("lblPrevidenciaGestora")
        Me.lblPrevidenciaGestora.Top = 1860

        cmbPrevGestora = parForm.Controls6("cmbPrevGestora")
        cmbPrevGestora.Top = 1800

        Me.lblFundoPrevGestora = parForm.Controls6("lblFundoPrevGestora")
        Me.lblFundoPrevGestora.Top = 2218
        cmbFundoPrevGestora = parForm.Controls6("cmbFundoPrevGestora")
        cmbFundoPrevGestora.Top = 2200
        ocxCNPJFundoPrevGestora = parForm.Controls6("ocxCNPJFundoPrevGestora")
        ocxCNPJFundoPrevGestora.Top = 2620
        ocxNumeroTermoCessao = parForm.Controls6("ocxNumeroTermoCessao")
        ocxNumeroTermoCessao.Top = 3000


        Me.lblObservacao = parForm.Controls6("lblObservacao")
        Me.txtObservacao = parForm.Controls6("txtObservacao")
        ' These are Init's original tops for the observation label and box (5945 and 6240) and,
        ' below, for the buttons (6020 and 6440).
        lblObservacao.Top = 5945
        txtObservacao.Top = 6240
        Me.cmdCancela = parForm.Controls6("cmdCancela")
        Me.cmdOK = parForm.Controls6("cmdOK")
        Me.cmdOK.Top = 6020
        Me.cmdCancela.Top = 6440
        Me.FORM_ME.Refresh()

    End Sub

    Private Sub ocxMaskAnoTermo_Leave() Handles ocxMaskAnoTermo.Leave
        If supValidaCampo(ocxMaskAnoTermo) Then
            If supCampoPreenchido(ocxMaskAnoTermo) Then
            End If
        End If
    End Sub

    Private Sub txtCdUnidadeGestora_Leave() Handles txtCdUnidadeGestora.Leave
        If supValidaCampo(txtCdUnidadeGestora) Then
            If supCampoPreenchido(txtCdUnidadeGestora) Then
            End If
        End If
    End Sub

    Private Sub ocxNomeUnidadeGestora_Leave() Handles ocxNomeUnidadeGestora.Leave
        If supValidaCampo(ocxNomeUnidadeGestora) Then
            If supCampoPreenchido(ocxNomeUnidadeGestora) Then
            End If
        End If
    End Sub

    Private Sub ocxNumeroTermoCessao_Leave() Handles ocxNumeroTermoCessao.Leave
        If supValidaCampo(ocxNumeroTermoCessao) Then
            If supCampoPreenchido(ocxNumeroTermoCessao) Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only a filled field is checked, so a blank CNPJ can leave the field here and is caught later
    ''' by ValidarCampos.
    ''' </summary>
    Private Sub ocxCNPJGestora_Leave() Handles ocxCNPJGestora.Leave
        If supValidaCampo(ocxCNPJGestora) Then
            If supCampoPreenchido(ocxCNPJGestora) Then
                ' supValidaCGCString receives the masked text, for example "12.345.678/0001-90",
                ' as typed.
                If Not supValidaCGCString(ocxCNPJGestora.Text) Then
                    supSMsgBox("CNPJ da Unidade Gestora inválido.", MsgConstants.vbExclamation)
                    ' supVoltaCampo sends focus back, so the user cannot move past an invalid
                    ' CNPJ.
                    supVoltaCampo(ocxCNPJGestora)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' ListIndex -1 means nothing is selected; because the key handlers discard keystrokes, a
    ''' selection can only come from picking an item.
    ''' </summary>
    Private Sub cmbFundoPrevGestora_Leave() Handles cmbFundoPrevGestora.Leave
        If Me.cmbFundoPrevGestora.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(cmbFundoPrevGestora)
        End If
    End Sub

    ''' <summary>
    ''' Same mandatory-selection rule as the fund combo.
    ''' </summary>
    Private Sub cmbPrevGestora_Leave() Handles cmbPrevGestora.Leave
        If Me.cmbPrevGestora.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(cmbPrevGestora)
        End If
    End Sub

    ''' <summary>
    ''' Same filled-then-valid CNPJ check as the unit's CNPJ, with its own message.
    ''' </summary>
    Private Sub ocxCNPJFundoPrevGestora_Leave() Handles ocxCNPJFundoPrevGestora.Leave
        If supValidaCampo(ocxCNPJFundoPrevGestora) Then
            If supCampoPreenchido(ocxCNPJFundoPrevGestora) Then
                If Not supValidaCGCString(ocxCNPJFundoPrevGestora.Text) Then
                    supSMsgBox("CNPJ do Fundo da Previdência Gestora está inválido.", MsgConstants.vbExclamation)
                    supVoltaCampo(ocxCNPJFundoPrevGestora)
                End If
            End If
        End If

    End Sub
    Private Sub ocxCargoUnidadeGestora_Leave() Handles ocxCargoUnidadeGestora.Leave
        If supValidaCampo(ocxCargoUnidadeGestora) Then
            If supCampoPreenchido(ocxCargoUnidadeGestora) Then
            End If
        End If
    End Sub


    ''' <summary>
    ''' Every call reassigns FORM_ME; control creation, container schema and tab order run only on
    ''' the first call, and the size check at the end runs on every call.
    ''' </summary>
    Private Sub Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        ' Tab chain from 12: frame 12, year 13, unit code 14, name 15, post 16, CNPJ 17, pension
        ' combo 18, fund combo 19, fund CNPJ 20, term number 21, observation 22, OK 23, Cancel 24;
        ' the labels get no tab index.
        Dim locCdTab As Short = 12
        ' Read on every call, including repeated ones, because the resize decision at the end
        ' depends on the employee currently loaded.
        Dim intLocVinculoCategoriaeSocial As Short = GPForms.frmMovimentoCedencia.Controlador.ObterCategoriaeSocialVinculoEmpregaticioFuncionario()

        Me.FORM_ME = parForm

        ' Guards against adding the same named controls and container fields a second time.
        If Not Me.triggerJaCarregado Then
            With Me.FORM_ME
                ' Base height; AumentarForm and DiminuirForm add or subtract 1000 from this value.
                .Height = 9775
                .Top = 350
            End With

            ' The history grid is made taller to fill the enlarged form.
            Me.trgHistoricoCedencia = parForm.Controls6("trgHistoricoCedencia")
            Me.trgHistoricoCedencia.Height = 7500

            Me.fraEntidade = parForm.Controls6("fraEntidade")
            With Me.fraEntidade
                .Top = 1420 - 100
                .Height = 7610
            End With
            ' The third argument places the new frame inside fraEntidade, so its Top of 2045 is
            ' measured within that frame.
            Me.fraInfoTCEES = FORM_ME.Controls6.Add("suComCtl.ocxFrame", "fraInfoTCEES", fraEntidade)
            With Me.fraInfoTCEES
                .Visible = True
                .Enabled = True
                .Caption = "Informações para o TCE"
                .Top = 1420 + 625
                .Left = 120
                .Width = 8800
                .Height = 3700
                ' Each created control takes the current index and then advances the counter,
                ' which yields the sequence traced at the counter's declaration.
                .TabIndex = locCdTab : locCdTab += 1
            End With

            ' Created inside fraInfoTCEES, so Left and Top are relative to that frame.
            Me.ocxMaskAnoTermo = parForm.Controls6.Add("suMask.ocxMask", "ocxMaskAnoTermo", Me.fraInfoTCEES)
            With Me.ocxMaskAnoTermo
                .Caption = "Ano do Termo de Cessão do Servidor:"
                .Left = 120
                .Top = 300
                .Height = 285
                .Width = 3765
                .Visible = True
                .Enabled = True
                .Alignment = SUALIGN_LEFT_JUSTIFY
                .DataType = SUDATA_NUMERIC_FLOAT
                .Mask = "YYYY"
                ' Not required at the control level; ValidarCampos rejects it when Val of the text
                ' is 0, which also covers a blank field.
                .Required = False
                .Scrollbars = SUSCROLL_NONE
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
            End With

            Me.lblCdUnidadeGestora = parForm.Controls6.Add("VB.Label", "lblCdUnidadeGestora", Me.fraInfoTCEES)
            With Me.lblCdUnidadeGestora
                .Caption = "Código da Unidade Gestora:"
                .Left = 4700
                .Top = 300
                .Height = 195
                .Width = 2250
                .Visible = True
                .Enabled = True
            End With

            ' MaxLength 11; Gravar writes this value quoted, as text.
            Me.txtCdUnidadeGestora = parForm.Controls6.Add("suMask.ocxMask", "txtCdUnidadeGestora", Me.fraInfoTCEES)
            With Me.txtCdUnidadeGestora
                .Left = 6780
                .Top = 240
                .Height = 285
                .Width = 2000
                .MaxLength = 11
                .Visible = True
                .Enabled = True
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
                ' The label spans 4700 to 6950 and this box starts at 6780, so they overlap by
                ' 170; BringToFront keeps the box drawn on top.
                .BringToFront()
            End With

            Me.ocxNomeUnidadeGestora = parForm.Controls6.Add("suMask.ocxMask", "ocxNomeUnidadeGestora", Me.fraInfoTCEES)
            With Me.ocxNomeUnidadeGestora
                .Caption = "Nome da Unidade Gestora:"
                .Left = 95
                .Top = 660
                .Height = 285
                .Width = 6480
                .MaxLength = 200
                .Visible = True
                .Enabled = True
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
            End With

            Me.ocxCargoUnidadeGestora = parForm.Controls6.Add("suMask.ocxMask", "ocxCargoUnidadeGestora", Me.fraInfoTCEES)
            With Me.ocxCargoUnidadeGestora
                .Caption = "Cargo da Unidade Gestora:"
                .Left = 95
                .Top = 1065
                .Height = 285
                .Width = 6480
                .MaxLength = 200
                .Visible = True
                .Enabled = True
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
            End With

            ' The mask formats the digits as a CNPJ; that formatted text is what gets validated
            ' and stored.
            Me.ocxCNPJGestora = parForm.Controls6.Add("suMask.ocxMask", "ocxCNPJGestora", Me.fraInfoTCEES)
            With Me.ocxCNPJGestora
                .Caption = "CNPJ da Unidade Gestora:"
                .Left = 155
                .Top = 1440
                .Height = 125
                .Width = 3680
                .MaxLength = 50
                .Visible = True
                .Enabled = True
                .DataType = SUDATA_NUMERIC_INTEGER
                .Mask = "00.000.000/0000-00"
                .Required = False
                .Scrollbars = SUSCROLL_NONE
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
            End With

            Me.lblPrevidenciaGestora = parForm.Controls6.Add("VB.Label", "lblPrevidenciaGestora", Me.fraInfoTCEES)
            With Me.lblPrevidenciaGestora
                .Caption = "Previdência da Unidade Gestora:"
                .Left = 120
                .Top = 1860
                .Height = 255
                .Width = 2500
                .Visible = True
                .Enabled = True
            End With

            ' ItemData holds the codes 1, 2 and 3 at positions 0, 1 and 2; Gravar and Critica
            ' "Alterar" save the ItemData code, and Critica "Ler" maps it back to a position.
            Me.cmbPrevGestora = parForm.Controls6.Add("VB.ComboBox", "cmbPrevGestora", Me.fraInfoTCEES)
            With Me.cmbPrevGestora
                .Left = 2590
                .Top = 1800
                .Width = 3700
                .Visible = True
                .Enabled = True
                .AddItem("RGPS/INSS - Regime Geral de Previdência Social")
                .ItemData(.NewIndex) = 1
                .AddItem("RPPS - Regime Próprio de Previdência Social")
                .ItemData(.NewIndex) = 2
                .AddItem("Mantido Pelo Tesouro")
                .ItemData(.NewIndex) = 3
                .TabIndex = locCdTab : locCdTab += 1
                ' The label ends at 120 + 2500 = 2620 and the combo starts at 2590, so
                ' BringToFront keeps the combo above the 30-unit overlap.
                .BringToFront()
            End With

            Me.lblFundoPrevGestora = parForm.Controls6.Add("VB.Label", "lblFundoPrevGestora", Me.fraInfoTCEES)
            With Me.lblFundoPrevGestora
                .Caption = "Fundo de Previdência da Unidade Gestora:"
                .Left = 120
                .Top = 2218
                .Height = 255
                .Width = 3200
                .Visible = True
                .Enabled = True
            End With

            ' Same code-to-position scheme as the pension combo; its label ends at 3320, before
            ' the combo's 3390, so no BringToFront is needed.
            Me.cmbFundoPrevGestora = parForm.Controls6.Add("VB.ComboBox", "cmbFundoPrevGestora", Me.fraInfoTCEES)
            With Me.cmbFundoPrevGestora
                .Left = 3390
                .Top = 2200
                .Width = 4190
                .Visible = True
                .Enabled = True
                .AddItem("RPPS sem Segregação de Massa")
                .ItemData(.NewIndex) = 1
                .AddItem("RPPS com Segregação de Massa - Fundo Financeiro")
                .ItemData(.NewIndex) = 2
                .AddItem("RPPS com Segregação de Massa - Fundo Previdenciário")
                .ItemData(.NewIndex) = 3
                .TabIndex = locCdTab : locCdTab += 1
            End With

            Me.ocxCNPJFundoPrevGestora = parForm.Controls6.Add("suMask.ocxMask", "ocxCNPJFundoPrevGestora", Me.fraInfoTCEES)
            With Me.ocxCNPJFundoPrevGestora
                .Caption = "CNPJ do Fundo de Previdência da Unidade Gestora:"
                .Left = 155
                .Top = 2620
                .Height = 125
                .Width = 5480
                .MaxLength = 50
                .Visible = True
                .Enabled = True
                .DataType = SUDATA_NUMERIC_INTEGER
                .Mask = "00.000.000/0000-00"
                .Required = False
                .Scrollbars = SUSCROLL_NONE
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
            End With

            ' MaxLength 15; Gravar writes it quoted, as text.
            Me.ocxNumeroTermoCessao = parForm.Controls6.Add("suMask.ocxMask", "ocxNumeroTermoCessao", Me.fraInfoTCEES)
            With Me.ocxNumeroTermoCessao
                .Caption = "Número do Termo de Cessão do Servidor:"
                .Left = 155
                .Top = 3000
                .Height = 285
                .Width = 4740
                .Visible = True
                .Enabled = True
                .MaxLength = 15
                .Text = ""
                .TabIndex = locCdTab : locCdTab += 1
            End With

            ' The observation controls, OK and Cancel already exist on the form; they are only
            ' moved and added to the end of the tab chain.
            Me.lblObservacao = parForm.Controls6("lblObservacao")
            Me.txtObservacao = parForm.Controls6("txtObservacao")
            lblObservacao.Top = 5945
            With txtObservacao
                .Top = 6240
                .TabIndex = locCdTab : locCdTab += 1
            End With

            Me.cmdCancela = parForm.Controls6("cmdCancela")
            Me.cmdOK = parForm.Controls6("cmdOK")
            With cmdOK
                .Top = 6020
                .TabIndex = locCdTab : locCdTab += 1
            End With
            With cmdCancela
                .Top = 6440
                ' Last link in the chain, so the counter is not advanced.
                .TabIndex = locCdTab
            End With

            'Teve mudança do e-Social v4.0
            'Realizado alteração para que se mantenha o código do Servidor no Sistema.
            'A mudança compara a categoria do sistema com a categoria do e-Social, Gerando o retorno caso sejam diferentes, com isso
            'foi Setado o CASE 410 que é igual a 101 onde o código do Servidor ficará o mesmo e caso seja diferente da categoria do sistema, será modificado de acordo com o Manual. 
            Me.locContainer = New clsContainer
            ' Critica, Ler and Gravar address these fields by these exact names, so a rename must
            ' be applied everywhere the class calls FieldByName.
            Call Me.locContainer.AddField("cdMatricula", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("sqContrato", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("row", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("id", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("numeroTermo", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("anoTermo", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("cdGestora", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("nomeGestora", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("numeroTermo", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("cnpjGestora", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("cdPrevGestora", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("cdFundoGestora", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("cnpjFundoGestora", enuContainerDataType.FieldTypeLong)
            Call Me.locContainer.AddField("cargoGestora", enuContainerDataType.FieldTypeLong)

            ' Set only after controls and container exist, so no later call rebuilds them.
            Me.triggerJaCarregado = True
        End If

        'Ajusta o tamanho do formulário conforme o eSocial, que ocupa mais espaço na tela.
        If (FORM_ME.Height < 10776 And intLocVinculoCategoriaeSocial = 410) And funHabilitaeSocial("Empregado", False) Then
            ' The form grows only when it is below 10776, the employee's category is 410 and
            ' eSocial is enabled for "Empregado"; on a first call 9775 passes the height test.
            Call Me.AumentarForm(parForm)
        ElseIf FORM_ME.Height > 10774 Then
            ' Otherwise a form left taller than 10774 by an earlier AumentarForm, such as 10775,
            ' shrinks back to 9775.
            Call Me.DiminuirForm(parForm)
        End If

    End Sub

    ''' <summary>
    ''' Setting KeyCode to 0 discards the key, so the keyboard cannot change the selection.
    ''' </summary>
    Private Sub cmbPrevGestora_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cmbPrevGestora.KeyDown
        KeyCode = 0
    End Sub

    Private Sub cmbPrevGestora_KeyPress(ByRef KeyAscii As Short) Handles cmbPrevGestora.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Same keyboard block for the fund combo; KeyPress below also discards typed characters.
    ''' </summary>
    Private Sub cmbFundoPrevGestora_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles cmbFundoPrevGestora.KeyDown
        KeyCode = 0
    End Sub

    Private Sub cmbFundoPrevGestora_KeyPress(ByRef KeyAscii As Short) Handles cmbFundoPrevGestora.KeyPress
        KeyAscii = 0
    End Sub

    ''' <summary>
    ''' Retorna a altura padrão dos campos de TCE-ES do trigger.
    ''' </summary>
    Private Function HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Loads the stored cession data for the matricula and contract in parParametros into the
    ''' controls, then appends one container record for the grid row in parParametros.
    ''' </summary>
    Private Sub Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler

        Dim locId As Short = 0

        glbSQL = "SELECT TCEESCessaoGP.*  "
        glbSQL = glbSQL & " FROM TCEESCessaoGP  "
        ' Val turns the container value into a number before it goes into the SQL, so a blank
        ' value becomes 0.
        glbSQL = glbSQL & " WHERE cd_Matricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
        glbSQL = glbSQL & " and sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, RECORDSET_TYPE_READ_ONLY, glbPlataforma) Then
            ' When the query fails, the controls and the container are left untouched and only the
            ' mouse pointer is reset.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            'Limpa os dados da tela
            Call clsTriggerTCE_LimparForm()

            ' These stay 0 when no row is found, so the container then stores code 0, which
            ' Critica "Ler" treats as no selection.
            Dim shtCdPrevGestora, shtCGFundoGestora As Short

            If Not glbSnapShot.EOF Then
                ' Only the first returned record is read; locId stays 0 when there is none, which
                ' makes Gravar insert later.
                locId = glbSnapShot("ID").Value

                Me.ocxMaskAnoTermo.Text = glbSnapShot("ano_Termo").Value
                Me.txtCdUnidadeGestora.Text = glbSnapShot("cd_Gestora").Value
                Me.ocxCNPJGestora.Text = glbSnapShot("cnpj_Gestora").Value
                Me.ocxNomeUnidadeGestora.Text = glbSnapShot("nome_Gestora").Value
                Me.ocxCargoUnidadeGestora.Text = glbSnapShot("CARGO_GESTORA").Value
                shtCdPrevGestora = glbSnapShot("cd_prev_gestora").Value
                shtCGFundoGestora = glbSnapShot("cd_Fundo_Gestora").Value
                Me.ocxCNPJFundoPrevGestora.Text = glbSnapShot("cnpj_Fundo_Gestora").Value
                Me.ocxNumeroTermoCessao.Text = glbSnapShot("numero_Termo").Value


            End If

            ' Closed before the container is filled, because the values below are copied from the
            ' controls rather than from the recordset.
            glbSnapShot.Close()

            ' The assignments that follow fill the record just inserted, including the caller's
            ' "row" that Critica later matches on.
            locContainer.Insert()
            locContainer.FieldByName("id").AsString = CStr(locId)
            locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
            locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
            locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

            locContainer.FieldByName("anoTermo").AsString = Me.ocxMaskAnoTermo.Text
            locContainer.FieldByName("cdGestora").AsString = Me.txtCdUnidadeGestora.Text
            locContainer.FieldByName("nomeGestora").AsString = Me.ocxNomeUnidadeGestora.Text
            locContainer.FieldByName("numeroTermo").AsString = Me.ocxNumeroTermoCessao.Text
            locContainer.FieldByName("cnpjGestora").AsString = Me.ocxCNPJGestora.Text
            locContainer.FieldByName("cdPrevGestora").AsString = Me.txtCdUnidadeGestora.Text

            ' Stores the raw code 1 to 3 from the table; the combos are not set here but when
            ' Critica "Ler" converts the code to a list position.
            locContainer.FieldByName("cdPrevGestora").AsString = CStr(shtCdPrevGestora)
            locContainer.FieldByName("cdFundoGestora").AsString = CStr(shtCGFundoGestora)

            locContainer.FieldByName("cnpjFundoGestora").AsString = Me.ocxCNPJFundoPrevGestora.Text
            locContainer.FieldByName("cargoGestora").AsString = Me.ocxCargoUnidadeGestora.Text

        End If
    End Sub

    ''' <summary>
    ''' Mantém o container do trigger conforme a operação informada.
    ''' Sempre será retornado True.
    ''' </summary>
    Private Function Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Dim locId As Short = 0
        Dim locIndex As Short
        Dim locCdPrevGestora As Short = -1
        Dim locCdFundoGestora As Short = -1

        ' Operation names are compared as exact strings; any other value does nothing and the
        ' function still returns True.
        Select Case parParametros.FieldByName("Operação").AsString
            Case "Limpa Container"
                ' Empties the cache so that records from a previous load do not match new row
                ' numbers.
                Me.locContainer.DeleteAll()

            Case "Ler"
                'Limpa os campos do trigger
                Me.ocxMaskAnoTermo.Text = ""
                Me.txtCdUnidadeGestora.Text = ""
                Me.ocxCNPJGestora.Text = ""
                Me.ocxNomeUnidadeGestora.Text = ""
                Me.ocxCargoUnidadeGestora.Text = ""
                Me.ocxCNPJFundoPrevGestora.Text = ""
                Me.ocxNumeroTermoCessao.Text = ""

                ' Linear scan for the first record whose "row" text equals the requested row.
                If locContainer.Count > 0 Then
                    Call Me.locContainer.MoveFirst()

                    While Not Me.locContainer.EOF
                        If Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            locId = CShort(Val(Me.locContainer.FieldByName("id").AsString))
                            Me.ocxMaskAnoTermo.Text = Me.locContainer.FieldByName("anoTermo").AsString
                            Me.txtCdUnidadeGestora.Text = Me.locContainer.FieldByName("cdGestora").AsString
                            Me.ocxCNPJGestora.Text = Me.locContainer.FieldByName("cnpjGestora").AsString
                            Me.ocxNomeUnidadeGestora.Text = Me.locContainer.FieldByName("nomeGestora").AsString
                            Me.ocxCargoUnidadeGestora.Text = Me.locContainer.FieldByName("cargoGestora").AsString
                            Me.ocxCNPJFundoPrevGestora.Text = Me.locContainer.FieldByName("cnpjFundoGestora").AsString
                            Me.ocxNumeroTermoCessao.Text = Me.locContainer.FieldByName("numeroTermo").AsString

                            ' Code to position: 1 becomes 0, 2 becomes 1, 3 becomes 2; 0, blank or
                            ' any other code leaves -1, which clears the selection.
                            If Val(Me.locContainer.FieldByName("cdPrevGestora").Value) > 0 Then
                                If Val(Me.locContainer.FieldByName("cdPrevGestora").Value) = 1 Then
                                    locCdPrevGestora = 0
                                ElseIf Val(Me.locContainer.FieldByName("cdPrevGestora").Value) = 2 Then
                                    locCdPrevGestora = 1
                                ElseIf Val(Me.locContainer.FieldByName("cdPrevGestora").Value) = 3 Then
                                    locCdPrevGestora = 2
                                End If
                            End If

                            ' For example, a stored "2" selects position 1, the "RPPS - Regime
                            ' Próprio" item.
                            Me.cmbPrevGestora.ListIndex = locCdPrevGestora

                            If Val(Me.locContainer.FieldByName("cdFundoGestora").Value) > 0 Then
                                If Val(Me.locContainer.FieldByName("cdFundoGestora").Value) = 1 Then
                                    locCdFundoGestora = 0
                                ElseIf Val(Me.locContainer.FieldByName("cdFundoGestora").Value) = 2 Then
                                    locCdFundoGestora = 1
                                ElseIf Val(Me.locContainer.FieldByName("cdFundoGestora").Value) = 3 Then
                                    locCdFundoGestora = 2
                                End If
                            End If

                            Me.cmbFundoPrevGestora.ListIndex = locCdFundoGestora

                            ' Stops at the first match; any later record with the same row is not
                            ' shown.
                            Exit While
                        Else
                            Call Me.locContainer.MoveNext()
                        End If
                    End While
                End If

            ' Appends a record filled from parParametros, not from the controls; "id" is not
            ' assigned in this branch.
            Case "Incluir"
                Me.locContainer.Insert()
                Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                Me.locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                Me.locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                Me.locContainer.FieldByName("numeroTermo").AsString = parParametros.FieldByName("numeroTermo").Value
                Me.locContainer.FieldByName("anoTermo").AsString = parParametros.FieldByName("anoTermo").Value
                Me.locContainer.FieldByName("cdGestora").AsString = parParametros.FieldByName("cdGestora").Value
                Me.locContainer.FieldByName("nomeGestora").AsString = parParametros.FieldByName("nomeGestora").Value
                Me.locContainer.FieldByName("numeroTermo").AsString = parParametros.FieldByName("numeroTermo").Value
                Me.locContainer.FieldByName("cnpjGestora").AsString = parParametros.FieldByName("cnpjGestora").Value
                Me.locContainer.FieldByName("cdPrevGestora").AsString = parParametros.FieldByName("cdPrevGestora").Value
                Me.locContainer.FieldByName("cdFundoGestora").AsString = parParametros.FieldByName("cdFundoGestora").Value
                Me.locContainer.FieldByName("cnpjFundoGestora").AsString = parParametros.FieldByName("cnpjFundoGestora").Value
                Me.locContainer.FieldByName("cargoGestora").AsString = parParametros.FieldByName("cargoGestora").Value

            ' Removes the first record for the row, then renumbers all records from 1 so that row
            ' numbers keep matching grid rows.
            Case "Excluir"
                If Me.locContainer.Count > 0 Then
                    Call Me.locContainer.MoveFirst()

                    While Not Me.locContainer.EOF
                        If Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            Me.locContainer.Delete()
                            Exit While
                        Else
                            Call Me.locContainer.MoveNext()
                        End If
                    End While

                    'reajusta o numero da linha no container
                    Me.locContainer.MoveFirst()
                    ' Example: rows 1, 2 and 3 with 2 deleted leave 1 and 3, which become 1 and 2.
                    locIndex = 0

                    Do Until Me.locContainer.EOF
                        locIndex += 1
                        Me.locContainer.FieldByName("row").AsString = locIndex
                        Me.locContainer.MoveNext()
                    Loop

                    'volta o ponteiro para o primeiro
                    Me.locContainer.MoveFirst()
                End If

            ' Copies the current control values into the record for the row; the combos contribute
            ' their ItemData codes rather than their positions.
            Case "Alterar"
                If Me.locContainer.Count > 0 Then
                    Me.locContainer.MoveFirst()

                    While Not Me.locContainer.EOF
                        If Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString Then
                            ' locId records the matched row's id; it stays 0 when no row matches.
                            locId = CShort(Val(Me.locContainer.FieldByName("id").AsString))

                            Me.locContainer.FieldByName("anoTermo").AsString = Me.ocxMaskAnoTermo.Text
                            Me.locContainer.FieldByName("cdGestora").AsString = Me.txtCdUnidadeGestora.Text
                            Me.locContainer.FieldByName("nomeGestora").AsString = Me.ocxNomeUnidadeGestora.Text
                            Me.locContainer.FieldByName("numeroTermo").AsString = Me.ocxNumeroTermoCessao.Text
                            Me.locContainer.FieldByName("cnpjGestora").AsString = Me.ocxCNPJGestora.Text
                            ' Val of the ItemData code, such as 3 for "Mantido Pelo Tesouro", is
                            ' stored as the number 3.
                            Me.locContainer.FieldByName("cdPrevGestora").AsString = Val(Me.cmbPrevGestora.ItemData(Me.cmbPrevGestora.ListIndex))
                            Me.locContainer.FieldByName("cdFundoGestora").AsString = Val(Me.cmbFundoPrevGestora.ItemData(Me.cmbFundoPrevGestora.ListIndex))
                            Me.locContainer.FieldByName("cnpjFundoGestora").AsString = Me.ocxCNPJFundoPrevGestora.Text
                            Me.locContainer.FieldByName("cargoGestora").AsString = Me.ocxCargoUnidadeGestora.Text
                            Exit While
                        Else
                            Me.locContainer.MoveNext()
                        End If
                    End While

                    ' Reached both when no row matched and when the matched record's id was 0 or
                    ' blank; either way a new record is appended with only the keys and id from
                    ' parParametros.
                    If locId < 1 Then
                        Me.locContainer.Insert()
                        Me.locContainer.FieldByName("id").AsString = CStr(Val(parParametros.FieldByName("id").AsString))
                        Me.locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                        Me.locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                        Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString
                    End If

                Else
                    ' With an empty container, only the keys and id are recorded; the control
                    ' values are not copied.
                    Me.locContainer.Insert()
                    Me.locContainer.FieldByName("id").AsString = CStr(Val(parParametros.FieldByName("id").AsString))
                    Me.locContainer.FieldByName("cdMatricula").AsString = parParametros.FieldByName("cdMatricula").AsString
                    Me.locContainer.FieldByName("sqContrato").AsString = parParametros.FieldByName("sqContrato").AsString
                    Me.locContainer.FieldByName("row").AsString = parParametros.FieldByName("row").AsString

                End If

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Método criado para gravar no banco de dados.
    ''' </summary>
    Private Function Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        ' Stays False unless the statement runs, so both a failed call and a runtime error return
        ' False.
        Dim locOk As Boolean = False

        ' Any runtime error while building or running the SQL jumps to Trata_erro and returns
        ' False.
        On Error GoTo Trata_erro

        ' Uses whichever container record is current, which is the one last written by Ler or by
        ' Critica's Incluir or Alterar; Val of a blank or "0" id selects INSERT.
        If Val(Me.locContainer.FieldByName("id").AsString) = 0 Then
            ' The INSERT takes matricula and contract from the container but every other value
            ' from the controls on screen.
            glbSQL = "INSERT INTO TCEESCessaoGP (" & _
                "CD_MATRICULA, " & _
                "SQCONTRATO, " & _
                "NUMERO_TERMO, " & _
                "ANO_TERMO, " & _
                "CD_GESTORA, " & _
                "NOME_GESTORA, " & _
                "CNPJ_GESTORA, " & _
                "CD_PREV_GESTORA, " & _
                "CD_FUNDO_GESTORA, " & _
                "CNPJ_FUNDO_GESTORA, " & _
                "CARGO_GESTORA) VALUES("
            glbSQL = glbSQL & Val(Me.locContainer.FieldByName("cdMatricula").Value)
            glbSQL = glbSQL & ", " & Val(Me.locContainer.FieldByName("sqContrato").Value)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Me.ocxNumeroTermoCessao.Text) & """"
            ' Val gives a plain number, so "2024" is written as 2024 and a blank year as 0.
            glbSQL = glbSQL & ", " & Val(Me.ocxMaskAnoTermo.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Me.txtCdUnidadeGestora.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Me.ocxNomeUnidadeGestora.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Me.ocxCNPJGestora.Text) & """"
            ' The combo writes its ItemData code (1 to 3), the same code that Critica "Ler"
            ' expects when it reloads.
            glbSQL = glbSQL & ", " & Val(Me.cmbPrevGestora.ItemData(Me.cmbPrevGestora.ListIndex))
            glbSQL = glbSQL & ", " & Val(Me.cmbFundoPrevGestora.ItemData(Me.cmbFundoPrevGestora.ListIndex))
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Me.ocxCNPJFundoPrevGestora.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Me.ocxCargoUnidadeGestora.Text) & """)"
        Else
            ' The UPDATE takes the text values from the container record but the two codes from
            ' the combos currently on screen.
            glbSQL = "UPDATE TCEESCessaoGP SET "
            glbSQL = glbSQL & " NUMERO_TERMO = """ & supDuplicaAspas(Me.locContainer.FieldByName("numeroTermo").AsString) & """"
            glbSQL = glbSQL & " ,ANO_TERMO = " & Val(Me.locContainer.FieldByName("anoTermo").AsString)
            glbSQL = glbSQL & " ,CD_GESTORA = """ & supDuplicaAspas(Me.locContainer.FieldByName("cdGestora").AsString) & """"
            glbSQL = glbSQL & " ,NOME_GESTORA = """ & supDuplicaAspas(Me.locContainer.FieldByName("nomeGestora").AsString) & """"
            glbSQL = glbSQL & " ,CNPJ_GESTORA = """ & supDuplicaAspas(Me.locContainer.FieldByName("cnpjGestora").AsString) & """"
            glbSQL = glbSQL & " ,CD_PREV_GESTORA = " & Val(Me.cmbPrevGestora.ItemData(Me.cmbPrevGestora.ListIndex))
            glbSQL = glbSQL & " ,CD_FUNDO_GESTORA = " & Val(Me.cmbFundoPrevGestora.ItemData(Me.cmbFundoPrevGestora.ListIndex))
            glbSQL = glbSQL & " ,CNPJ_FUNDO_GESTORA = """ & supDuplicaAspas(Me.locContainer.FieldByName("cnpjFundoGestora").AsString) & """"
            glbSQL = glbSQL & " ,CARGO_GESTORA = """ & supDuplicaAspas(Me.locContainer.FieldByName("cargoGestora").AsString) & """"

            glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(Me.locContainer.FieldByName("cdMatricula").Value)
            glbSQL = glbSQL & " AND SQCONTRATO = " & Val(Me.locContainer.FieldByName("sqContrato").Value)
            ' Matching on matricula, contract and id limits the update to that single stored row.
            glbSQL = glbSQL & " AND id= " & Val(Me.locContainer.FieldByName("id").AsString)

        End If

        ' The statement runs through supCreateRecordset, and its True result is the only way locOk
        ' becomes True.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_PESSIMISTIC, glbPlataforma) = True Then
            locOk = True
        End If

        Return locOk

' The label is reached only through On Error, because the normal path returns before it.
Trata_erro:
        Return False
    End Function

    ''' <summary>
    ''' Responsável por fazer todas as validações e gravações para a exclusão dos registros do banco de dados.
    ''' </summary>
    Private Function Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir

        ' Stays True unless a DELETE fails, which jumps to Trata_erro.
        Dim locOk As Boolean = True

        On Error GoTo Trata_erro
        ' Walks from the container's current position to its end; it does not move to the first
        ' record before starting.
        While Not Me.locContainer.EOF
            glbSQL = "DELETE FROM TCEESCessaoGP "
            glbSQL = glbSQL & " WHERE cd_Matricula = " & Val(parParametros.FieldByName("cdMatricula").Value)
            glbSQL = glbSQL & " AND sqContrato = " & Val(parParametros.FieldByName("sqContrato").Value)
            ' Matricula and contract come from parParametros while the id comes from each
            ' container record in turn.
            glbSQL = glbSQL & " AND id = " & Val(Me.locContainer.FieldByName("id").AsString)

            ' A failed DELETE stops the loop and returns False; deletes already executed remain.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RECORDSET_TYPE_PESSIMISTIC, glbPlataforma) Then
                GoTo Trata_erro
            End If
            ' Advances so the loop ends once every remaining record has been processed.
            Me.locContainer.MoveNext()
        End While

        Return locOk


' Shared exit for a runtime error or a failed DELETE.
Trata_erro:
        Return False
    End Function

    ''' <summary>
    ''' Faz a limpeza dos campos do trigger
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        ' Called by Ler before it loads, so a matricula with no stored record shows empty fields.
        Me.ocxMaskAnoTermo.Text = ""
        Me.txtCdUnidadeGestora.Text = ""
        Me.ocxCNPJGestora.Text = ""
        Me.ocxNomeUnidadeGestora.Text = ""
        Me.ocxCargoUnidadeGestora.Text = ""
        Me.ocxCNPJFundoPrevGestora.Text = ""
        Me.ocxNumeroTermoCessao.Text = ""

        ' The combos are cleared through Text, unlike the ListIndex used elsewhere in the class.
        Me.cmbPrevGestora.Text = ""
        Me.cmbFundoPrevGestora.Text = ""
    End Sub

    ''' <summary>
    ''' Valida os campos obrigatórios: ANO TERMO DE CESSÃO DO SERVIDOR, CÓD. UNI. GESTORA, NOME UNI. GESTORA, CARGO UNI. GESTORA, CNPJ UNI. GESTORA
    ''' PREV UNI. GESTORA, FUNDO DE PREV UNI GESTORA, CNPJ FUNDO PREV UNI.GESTORA, NUMERO TERMO CESSÃO DO SERVIDOR
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        ' False unless every check passes; each failure shows a message and sends focus back to
        ' the first offending field.
        Dim locResultado As Boolean = False

        ' Val of a blank, "0" or "0000" year is 0, so each of these is rejected.
        If Val(Me.ocxMaskAnoTermo.Text) = 0 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxMaskAnoTermo)
        ElseIf Trim(Me.txtCdUnidadeGestora.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.txtCdUnidadeGestora)
        ElseIf Trim(Me.ocxCNPJGestora.Text) = "" Then
            ' A blank CNPJ and an invalid one show the same message; the check order (year, code,
            ' CNPJ, name, pension, post, fund, fund CNPJ, term) differs from the tab order set in
            ' Init.
            supSMsgBox("CNPJ da Unidade Gestora está inválido.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxCNPJGestora)
        ElseIf Not supValidaCGCString(Me.ocxCNPJGestora.Text) Then
            supSMsgBox("CNPJ da Unidade Gestora está inválido.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxCNPJGestora)
        ElseIf Trim(Me.ocxNomeUnidadeGestora.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxNomeUnidadeGestora)
        ElseIf Me.cmbPrevGestora.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.cmbPrevGestora)
        ElseIf Trim(Me.ocxCargoUnidadeGestora.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxCargoUnidadeGestora)
        ElseIf Me.cmbFundoPrevGestora.ListIndex = -1 Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.cmbFundoPrevGestora)
        ElseIf Trim(Me.ocxCNPJFundoPrevGestora.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxCNPJFundoPrevGestora)
        ElseIf Not supValidaCGCString(Me.ocxCNPJFundoPrevGestora.Text) Then
            supSMsgBox("CNPJ do Fundo de Previdência da Unidade Gestora está inválido.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxCNPJFundoPrevGestora)
        ElseIf Trim(Me.ocxNumeroTermoCessao.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", MsgConstants.vbExclamation)
            supVoltaCampo(Me.ocxNumeroTermoCessao)
        Else
            ' Reached only when no earlier branch matched.
            locResultado = True
        End If

        Return locResultado
    End Function

    ''' <summary>
    ''' Informa se deve ou não habilitar os botões de inclusão/exclusão de linha do grid quando o evento TriggersTCE.Evento é executado.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        ' Returns True whatever grid is passed.
        Return True
    End Function

    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        ' Accepts every exclusion without inspecting parParametros.
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        ' Returns True without reading parIntervalos.
        Return True
    End Function

    ''' <summary>
    ''' Este método não é necessário para este TCE
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
