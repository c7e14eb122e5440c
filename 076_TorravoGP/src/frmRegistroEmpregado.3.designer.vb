Partial Class frmRegistroEmpregado
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistroEmpregado))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Me.mskCdTipoDesligamento.HelpButton = True
        Me.mskCdTipoDesligamento.KeyPreview = True
        Me.mskCdTipoDesligamento.Location = New System.Drawing.Point(262, 212)
        Me.mskCdTipoDesligamento.Mask = "#0"
        Me.mskCdTipoDesligamento.Name = "mskCdTipoDesligamento"
        Me.mskCdTipoDesligamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdTipoDesligamento.Size = New System.Drawing.Size(382, 20)
        Me.mskCdTipoDesligamento.TabIndex = 19
        '
        'mskDtRescisao
        '
        Me.mskDtRescisao.Caption = "Data de Rescisão:"
        Me.mskDtRescisao.ConsiderNullAsZero = False
        Me.mskDtRescisao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtRescisao.Enabled = False
        Me.mskDtRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRescisao.KeyPreview = True
        Me.mskDtRescisao.Location = New System.Drawing.Point(62, 212)
        Me.mskDtRescisao.Mask = "DD/MM/YYYY"
        Me.mskDtRescisao.Name = "mskDtRescisao"
        Me.mskDtRescisao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtRescisao.Size = New System.Drawing.Size(179, 20)
        Me.mskDtRescisao.TabIndex = 18
        '
        'mskdtCalcRescisao
        '
        Me.mskdtCalcRescisao.Caption = "Data de Cálculo da Rescisão:"
        Me.mskdtCalcRescisao.ConsiderNullAsZero = False
        Me.mskdtCalcRescisao.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtCalcRescisao.Enabled = False
        Me.mskdtCalcRescisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCalcRescisao.KeyPreview = True
        Me.mskdtCalcRescisao.Location = New System.Drawing.Point(6, 256)
        Me.mskdtCalcRescisao.Mask = "DD/MM/YYYY"
        Me.mskdtCalcRescisao.Name = "mskdtCalcRescisao"
        Me.mskdtCalcRescisao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtCalcRescisao.Size = New System.Drawing.Size(235, 20)
        Me.mskdtCalcRescisao.TabIndex = 21
        '
        'mskdtFimSuplementar
        '
        Me.mskdtFimSuplementar.Caption = "Data Fim do Movto. Suplem.:"
        Me.mskdtFimSuplementar.ConsiderNullAsZero = False
        Me.mskdtFimSuplementar.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtFimSuplementar.Enabled = False
        Me.mskdtFimSuplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFimSuplementar.KeyPreview = True
        Me.mskdtFimSuplementar.Location = New System.Drawing.Point(10, 279)
        Me.mskdtFimSuplementar.Mask = "DD/MM/YYYY"
        Me.mskdtFimSuplementar.Name = "mskdtFimSuplementar"
        Me.mskdtFimSuplementar.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtFimSuplementar.Size = New System.Drawing.Size(231, 20)
        Me.mskdtFimSuplementar.TabIndex = 24
        '
        'mskDtInclusao
        '
        Me.mskDtInclusao.Caption = "Data de Inclusão:"
        Me.mskDtInclusao.ConsiderNullAsZero = False
        Me.mskDtInclusao.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtInclusao.Enabled = False
        Me.mskDtInclusao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtInclusao.KeyPreview = True
        Me.mskDtInclusao.Location = New System.Drawing.Point(248, 20)
        Me.mskDtInclusao.Mask = "MM/YYYY"
        Me.mskDtInclusao.Name = "mskDtInclusao"
        Me.mskDtInclusao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtInclusao.Size = New System.Drawing.Size(153, 20)
        Me.mskDtInclusao.TabIndex = 184
        '
        'mskNrProcessoAdmissaoContrato
        '
        Me.mskNrProcessoAdmissaoContrato.Caption = "Número do Processo:"
        Me.mskNrProcessoAdmissaoContrato.ConsiderNullAsZero = False
        Me.mskNrProcessoAdmissaoContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrProcessoAdmissaoContrato.HelpButton = True
        Me.mskNrProcessoAdmissaoContrato.KeyPreview = True
        Me.mskNrProcessoAdmissaoContrato.Location = New System.Drawing.Point(475, 104)
        Me.mskNrProcessoAdmissaoContrato.MaxLength = 21
        Me.mskNrProcessoAdmissaoContrato.Name = "mskNrProcessoAdmissaoContrato"
        Me.mskNrProcessoAdmissaoContrato.Size = New System.Drawing.Size(293, 21)
        Me.mskNrProcessoAdmissaoContrato.TabIndex = 13
        '
        'mskObjDetContr
        '
        Me.mskObjDetContr.Caption = "Objeto da Contratação:"
        Me.mskObjDetContr.ConsiderNullAsZero = False
        Me.mskObjDetContr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskObjDetContr.KeyPreview = True
        Me.mskObjDetContr.Location = New System.Drawing.Point(38, 160)
        Me.mskObjDetContr.MaxLength = 150
        Me.mskObjDetContr.Name = "mskObjDetContr"
        Me.mskObjDetContr.Size = New System.Drawing.Size(725, 21)
        Me.mskObjDetContr.TabIndex = 15
        '
        'lblMatriculaEsocialBanco
        '
        Me.lblMatriculaEsocialBanco.BackColor = System.Drawing.SystemColors.Control
        Me.lblMatriculaEsocialBanco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatriculaEsocialBanco.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMatriculaEsocialBanco.Location = New System.Drawing.Point(667, 25)
        Me.lblMatriculaEsocialBanco.Name = "lblMatriculaEsocialBanco"
        Me.lblMatriculaEsocialBanco.Size = New System.Drawing.Size(224, 17)
        Me.lblMatriculaEsocialBanco.TabIndex = 212
        '
        'lblMatriculaEsocial
        '
        Me.lblMatriculaEsocial.BackColor = System.Drawing.SystemColors.Control
        Me.lblMatriculaEsocial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatriculaEsocial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMatriculaEsocial.Location = New System.Drawing.Point(553, 23)
        Me.lblMatriculaEsocial.Name = "lblMatriculaEsocial"
        Me.lblMatriculaEsocial.Size = New System.Drawing.Size(113, 21)
        Me.lblMatriculaEsocial.TabIndex = 211
        Me.lblMatriculaEsocial.Text = "Matrícula do eSocial: "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(54, 399)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 198
        Me.Label7.Text = "Cota de Deficiência:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(68, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 11)
        Me.Label5.TabIndex = 188
        Me.Label5.Text = "Tipo de Contrato:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(38, 110)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 15)
        Me.Label2.TabIndex = 186
        Me.Label2.Text = "Indicativo de Admissão:"
        '
        'Label1_074
        '
        Me.Label1_074.AutoSize = True
        Me.Label1_074.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_074.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_074.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_074.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_074.Location = New System.Drawing.Point(56, 306)
        Me.Label1_074.Name = "Label1_074"
        Me.Label1_074.Size = New System.Drawing.Size(101, 13)
        Me.Label1_074.TabIndex = 145
        Me.Label1_074.Text = "Situação Funcional:"
        Me.Label1_074.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTab1_TabPage2
        '
        Me.SSTab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage2.Controls.Add(Me.Frame3)
        Me.SSTab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage2.Name = "SSTab1_TabPage2"
        Me.SSTab1_TabPage2.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage2.TabIndex = 2
        Me.SSTab1_TabPage2.Text = "Vínculo"
        '
        'Frame3
        '
        Me.Frame3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.SuTabAssist3)
        Me.Frame3.Controls.Add(Me.msknrProcessoJudicialAdmissao)
        Me.Frame3.Controls.Add(Me.chkExibeHistFundos)
        Me.Frame3.Controls.Add(Me.chkinContribuiFundoPrev)
        Me.Frame3.Controls.Add(Me.chkinContribuiINSS)
        Me.Frame3.Controls.Add(Me.cboTipoReabilitacao)
        Me.Frame3.Controls.Add(Me.mskCdVinculoEmpregaticio)
        Me.Frame3.Controls.Add(Me.mskDtOpcaoFgts)
        Me.Frame3.Controls.Add(Me.trgFundoPrevidencia)
        Me.Frame3.Controls.Add(Me.mskEntEducativa)
        Me.Frame3.Controls.Add(Me.Label1_066)
        Me.Frame3.Controls.Add(Me.lbltpRegimeContrato)
        Me.Frame3.Controls.Add(Me.Label1_054)
        Me.Frame3.Controls.Add(Me.lbltpINSS)
        Me.Frame3.Controls.Add(Me.Label1_052)
        Me.Frame3.Controls.Add(Me.Label6_001)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(4, 3)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(993, 524)
        Me.Frame3.TabIndex = 31
        '
        'SuTabAssist3
        '
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(846, 472)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist3.TabIndex = 41
        Me.SuTabAssist3.TabObject = "SSTab1"
        Me.SuTabAssist3.TabPage = CType(2, Short)
        '
        'msknrProcessoJudicialAdmissao
        '
        Me.msknrProcessoJudicialAdmissao.Alignment = SUControls.SUMaskAlignment.Rigth
        Me.msknrProcessoJudicialAdmissao.Caption = "Processo Judicial:"
        Me.msknrProcessoJudicialAdmissao.ConsiderNullAsZero = False
        Me.msknrProcessoJudicialAdmissao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrProcessoJudicialAdmissao.HelpButton = True
        Me.msknrProcessoJudicialAdmissao.KeyPreview = True
        Me.msknrProcessoJudicialAdmissao.Location = New System.Drawing.Point(44, 42)
        Me.msknrProcessoJudicialAdmissao.MaxLength = 21
        Me.msknrProcessoJudicialAdmissao.Name = "msknrProcessoJudicialAdmissao"
        Me.msknrProcessoJudicialAdmissao.Size = New System.Drawing.Size(285, 20)
        Me.msknrProcessoJudicialAdmissao.TabIndex = 33
        '
        'chkExibeHistFundos
        '
        Me.chkExibeHistFundos.BackColor = System.Drawing.SystemColors.Control
        Me.chkExibeHistFundos.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkExibeHistFundos.Checked = True
        Me.chkExibeHistFundos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkExibeHistFundos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkExibeHistFundos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkExibeHistFundos.Location = New System.Drawing.Point(126, 178)
        Me.chkExibeHistFundos.Name = "chkExibeHistFundos"
        Me.chkExibeHistFundos.Size = New System.Drawing.Size(114, 18)
        Me.chkExibeHistFundos.TabIndex = 39
        Me.chkExibeHistFundos.Text = "Exibe Histórico (&0):"
        Me.chkExibeHistFundos.UseVisualStyleBackColor = False
        '
        'chkinContribuiFundoPrev
        '
        Me.chkinContribuiFundoPrev.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContribuiFundoPrev.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContribuiFundoPrev.Enabled = False
        Me.chkinContribuiFundoPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContribuiFundoPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContribuiFundoPrev.Location = New System.Drawing.Point(53, 131)
        Me.chkinContribuiFundoPrev.Name = "chkinContribuiFundoPrev"
        Me.chkinContribuiFundoPrev.Size = New System.Drawing.Size(203, 18)
        Me.chkinContribuiFundoPrev.TabIndex = 37
        Me.chkinContribuiFundoPrev.TabStop = False
        Me.chkinContribuiFundoPrev.Text = "Contribui para o Fundo Pre&vidência:"
        Me.chkinContribuiFundoPrev.UseVisualStyleBackColor = False
        '
        'chkinContribuiINSS
        '
        Me.chkinContribuiINSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkinContribuiINSS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinContribuiINSS.Enabled = False
        Me.chkinContribuiINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinContribuiINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinContribuiINSS.Location = New System.Drawing.Point(102, 110)
        Me.chkinContribuiINSS.Name = "chkinContribuiINSS"
        Me.chkinContribuiINSS.Size = New System.Drawing.Size(154, 18)
        Me.chkinContribuiINSS.TabIndex = 36
        Me.chkinContribuiINSS.TabStop = False
        Me.chkinContribuiINSS.Text = "Contribui para o INSS (&5):"
        Me.chkinContribuiINSS.UseVisualStyleBackColor = False
        '
        'cboTipoReabilitacao
        '
        Me.cboTipoReabilitacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoReabilitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoReabilitacao.Location = New System.Drawing.Point(159, 153)
        Me.cboTipoReabilitacao.Name = "cboTipoReabilitacao"
        Me.cboTipoReabilitacao.Size = New System.Drawing.Size(229, 21)
        Me.cboTipoReabilitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoReabilitacao.TabIndex = 38
        '
        'mskCdVinculoEmpregaticio
        '
        Me.mskCdVinculoEmpregaticio.Alignment = SUControls.SUMaskAlignment.Rigth
        Me.mskCdVinculoEmpregaticio.Caption = "Vínculo na Empresa:"
        Me.mskCdVinculoEmpregaticio.ConsiderNullAsZero = False
        Me.mskCdVinculoEmpregaticio.DataType = SUControls.SUMaskDataType.Numero
        Me.mskCdVinculoEmpregaticio.DescriptionLength = 20
        Me.mskCdVinculoEmpregaticio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVinculoEmpregaticio.HelpButton = True
        Me.mskCdVinculoEmpregaticio.KeyPreview = True
        Me.mskCdVinculoEmpregaticio.Location = New System.Drawing.Point(32, 12)
        Me.mskCdVinculoEmpregaticio.Mask = "#0"
        Me.mskCdVinculoEmpregaticio.Name = "mskCdVinculoEmpregaticio"
        Me.mskCdVinculoEmpregaticio.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdVinculoEmpregaticio.Size = New System.Drawing.Size(381, 20)
        Me.mskCdVinculoEmpregaticio.TabIndex = 31
        '
        'mskDtOpcaoFgts
        '
        Me.mskDtOpcaoFgts.Caption = "Data de Opção do FGTS:"
        Me.mskDtOpcaoFgts.ConsiderNullAsZero = False
        Me.mskDtOpcaoFgts.DataType = SUControls.SUMaskDataType.Data
        Me.mskDtOpcaoFgts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtOpcaoFgts.KeyPreview = True
        Me.mskDtOpcaoFgts.Location = New System.Drawing.Point(422, 14)
        Me.mskDtOpcaoFgts.Mask = "DD/MM/YYYY"
        Me.mskDtOpcaoFgts.Name = "mskDtOpcaoFgts"
        Me.mskDtOpcaoFgts.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtOpcaoFgts.Size = New System.Drawing.Size(215, 20)
        Me.mskDtOpcaoFgts.TabIndex = 32
        '
        'trgFundoPrevidencia
        '
        Me.trgFundoPrevidencia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.trgFundoPrevidencia.AutoRedraw = True
        Me.trgFundoPrevidencia.Editable = True
        Me.trgFundoPrevidencia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFundoPrevidencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFundoPrevidencia.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Rigth
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Numero
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Código"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Mask = "###"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = SUControls.SUVListStyle.Default
        SuGridColumn1.Width = 7
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn2.Header = "Descrição"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn2.Length = 20
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = SUControls.SUVListStyle.Default
        SuGridColumn2.Width = 39
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Rigth
        SuGridColumn3.DataType = SUControls.SUGridColumnDataType.Numero
        SuGridColumn3.Editable = True
        SuGridColumn3.Header = "Número de Inscrição"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 0
        SuGridColumn3.Mask = "#############"
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = SUControls.SUVListStyle.Default
        SuGridColumn3.Width = 17
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn4.Editable = True
        SuGridColumn4.Header = "Data de Início"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn4.Length = 6
        SuGridColumn4.Mask = "MM/YYYY"
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = SUControls.SUVListStyle.Default
        SuGridColumn4.Width = 13
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Data
        SuGridColumn5.Editable = True
        SuGridColumn5.Header = "Data de Fim"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 6
        SuGridColumn5.Mask = "MM/YYYY"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem6.Data = "N"
        SuGridVListItem6.Text = "N"
        SuGridColumn5.VList.Add(SuGridVListItem6)
        SuGridColumn5.VListDefault = 1
        SuGridColumn5.VListStyle = SUControls.SUVListStyle.Default
        SuGridColumn5.Width = 11
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.trgFundoPrevidencia.Layouts.Add(SuGridLayout1)
        Me.trgFundoPrevidencia.LineInsertType = SUControls.SUGridLineInsertType.Target
        Me.trgFundoPrevidencia.Location = New System.Drawing.Point(124, 202)
        Me.trgFundoPrevidencia.Name = "trgFundoPrevidencia"
        Me.trgFundoPrevidencia.RemoveEmptyRowOnExit = True
        Me.trgFundoPrevidencia.Size = New System.Drawing.Size(551, 304)
        Me.trgFundoPrevidencia.TabIndex = 40
        '
        'mskEntEducativa
        '
        Me.mskEntEducativa.Alignment = SUControls.SUMaskAlignment.Rigth
        Me.mskEntEducativa.Caption = "Entidade Educativa:"
        Me.mskEntEducativa.ConsiderNullAsZero = False
        Me.mskEntEducativa.DataType = SUControls.SUMaskDataType.Numero
        Me.mskEntEducativa.DescriptionLength = 30
        Me.mskEntEducativa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEntEducativa.HelpButton = True
        Me.mskEntEducativa.KeyPreview = True
        Me.mskEntEducativa.Location = New System.Drawing.Point(332, 42)
        Me.mskEntEducativa.Mask = "#####"
        Me.mskEntEducativa.Name = "mskEntEducativa"
        Me.mskEntEducativa.Size = New System.Drawing.Size(501, 20)
        Me.mskEntEducativa.TabIndex = 34
        '
        'Label1_066
        '
        Me.Label1_066.AutoSize = True
        Me.Label1_066.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_066.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_066.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_066.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_066.Location = New System.Drawing.Point(52, 72)
        Me.Label1_066.Name = "Label1_066"
        Me.Label1_066.Size = New System.Drawing.Size(143, 13)
        Me.Label1_066.TabIndex = 152
        Me.Label1_066.Text = "Tipo de Regime de Contrato:"
        Me.Label1_066.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbltpRegimeContrato
        '
        Me.lbltpRegimeContrato.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpRegimeContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpRegimeContrato.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpRegimeContrato.Location = New System.Drawing.Point(192, 70)
        Me.lbltpRegimeContrato.Name = "lbltpRegimeContrato"
        Me.lbltpRegimeContrato.Size = New System.Drawing.Size(452, 15)
        Me.lbltpRegimeContrato.TabIndex = 151
        '
        'Label1_054
        '
        Me.Label1_054.AutoSize = True
        Me.Label1_054.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_054.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_054.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_054.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_054.Location = New System.Drawing.Point(53, 178)
        Me.Label1_054.Name = "Label1_054"
        Me.Label1_054.Size = New System.Drawing.Size(66, 13)
        Me.Label1_054.TabIndex = 150
        Me.Label1_054.Text = "Previdência:"
        Me.Label1_054.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbltpINSS
        '
        Me.lbltpINSS.BackColor = System.Drawing.SystemColors.Control
        Me.lbltpINSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltpINSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbltpINSS.Location = New System.Drawing.Point(192, 91)
        Me.lbltpINSS.Name = "lbltpINSS"
        Me.lbltpINSS.Size = New System.Drawing.Size(453, 15)
        Me.lbltpINSS.TabIndex = 149
        '
        'Label1_052
        '
        Me.Label1_052.AutoSize = True
        Me.Label1_052.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_052.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_052.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_052.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_052.Location = New System.Drawing.Point(89, 91)
        Me.Label1_052.Name = "Label1_052"
        Me.Label1_052.Size = New System.Drawing.Size(105, 13)
        Me.Label1_052.TabIndex = 148
        Me.Label1_052.Text = "Tipo de Previdência:"
        Me.Label1_052.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6_001
        '
        Me.Label6_001.AutoSize = True
        Me.Label6_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label6_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6_001.Location = New System.Drawing.Point(52, 157)
        Me.Label6_001.Name = "Label6_001"
        Me.Label6_001.Size = New System.Drawing.Size(108, 13)
        Me.Label6_001.TabIndex = 146
        Me.Label6_001.Text = "Tipo de Reabilitação:"
        Me.Label6_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SSTab1_TabPage3
        '
        Me.SSTab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage3.Controls.Add(Me.Frame4)
        Me.SSTab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage3.Name = "SSTab1_TabPage3"
        Me.SSTab1_TabPage3.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage3.TabIndex = 3
        Me.SSTab1_TabPage3.Text = "Cargo"
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.Add(Me.cmbOptanteRemunCargo)
        Me.Frame4.Controls.Add(Me.lblOptanteRemunCargo)
        Me.Frame4.Controls.Add(Me.dtaInicioAbonoPermancencia)
        Me.Frame4.Controls.Add(Me.cmbAbonoPermancencia)
        Me.Frame4.Controls.Add(Me.SuLabel1)
        Me.Frame4.Controls.Add(Me.lblSuspensaoProgressaoFaixaSalarial)
        Me.Frame4.Controls.Add(Me.SuTabAssist4)
        Me.Frame4.Controls.Add(Me.mskdtNomeacao)
        Me.Frame4.Controls.Add(Me.cbocdNaturezaAtividade)
        Me.Frame4.Controls.Add(Me.chkSuspendeCargo)
        Me.Frame4.Controls.Add(Me.chkSuspendeFaixa)
        Me.Frame4.Controls.Add(Me.chkConcursado)
        Me.Frame4.Controls.Add(Me.cboTpPagamento)
        Me.Frame4.Controls.Add(Me.cmdAtoLegal_005)
        Me.Frame4.Controls.Add(Me.mskdtPosseCargo)
        Me.Frame4.Controls.Add(Me.cmdAtoLegal_002)
        Me.Frame4.Controls.Add(Me.txtnrConcurso)
        Me.Frame4.Controls.Add(Me.mskDtConcurso)
        Me.Frame4.Controls.Add(Me.mskCdMotivoAlteracao)
        Me.Frame4.Controls.Add(Me.mskDataHistorico)
        Me.Frame4.Controls.Add(Me.mskDataFimFuncao)
        Me.Frame4.Controls.Add(Me.mskDataInicioFuncao)
        Me.Frame4.Controls.Add(Me.mskCdCargo)
        Me.Frame4.Controls.Add(Me.mskcdGrupoFaixaSalarial)
        Me.Frame4.Controls.Add(Me.txtcdFuncaoCargo)
        Me.Frame4.Controls.Add(Me.cmdConsultaSequenciaVaga)
        Me.Frame4.Controls.Add(Me.msksqVaga)
        Me.Frame4.Controls.Add(Me.mskcdEstruturaSalarial)
        Me.Frame4.Controls.Add(Me.msknrNivelCargo)
        Me.Frame4.Controls.Add(Me.mskInicioHistoricoFaixa)
        Me.Frame4.Controls.Add(Me.mskInicioHistoricoNivel)
        Me.Frame4.Controls.Add(Me.mskInicioHistoricoCargo)
        Me.Frame4.Controls.Add(Me.mskCdFaixaSal)
        Me.Frame4.Controls.Add(Me.mskCdFaixaSalLimite)
        Me.Frame4.Controls.Add(Me.mskdsSalarioVariavel)
        Me.Frame4.Controls.Add(Me.cmdExameTox)
        Me.Frame4.Controls.Add(Me.Label15)
        Me.Frame4.Controls.Add(Me.Label14)
        Me.Frame4.Controls.Add(Me.lblSiglaFaixaSalarial)
        Me.Frame4.Controls.Add(Me.lblSiglaFaixaSalarialLimite)
        Me.Frame4.Controls.Add(Me.Label8)
        Me.Frame4.Controls.Add(Me.lbldsFuncao)
        Me.Frame4.Controls.Add(Me.lbldsFuncaoCargoMov)
        Me.Frame4.Controls.Add(Me.Label1_031)
        Me.Frame4.Controls.Add(Me.lblCdCBO)
        Me.Frame4.Controls.Add(Me.Label1_040)
        Me.Frame4.Controls.Add(Me.lblDsCBOCargo)
        Me.Frame4.Controls.Add(Me.Label3)
        Me.Frame4.Controls.Add(Me.lblCdGrupoCBO)
        Me.Frame4.Controls.Add(Me.lblVlrFaixaSalarial)
        Me.Frame4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(4, 3)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(993, 525)
        Me.Frame4.TabIndex = 44
        '
        'cmbOptanteRemunCargo
        '
        Me.cmbOptanteRemunCargo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOptanteRemunCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbOptanteRemunCargo.Location = New System.Drawing.Point(667, 214)
        Me.cmbOptanteRemunCargo.Name = "cmbOptanteRemunCargo"
        Me.cmbOptanteRemunCargo.Size = New System.Drawing.Size(77, 21)
        Me.cmbOptanteRemunCargo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbOptanteRemunCargo.TabIndex = 200
        '
        'lblOptanteRemunCargo
        '
        Me.lblOptanteRemunCargo.BackColor = System.Drawing.SystemColors.Control
        Me.lblOptanteRemunCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptanteRemunCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOptanteRemunCargo.Location = New System.Drawing.Point(436, 218)
        Me.lblOptanteRemunCargo.Name = "lblOptanteRemunCargo"
        Me.lblOptanteRemunCargo.Size = New System.Drawing.Size(225, 14)
        Me.lblOptanteRemunCargo.TabIndex = 201
        Me.lblOptanteRemunCargo.Text = "Optante pela remuneração do cargo efetivo:"
        '
        'dtaInicioAbonoPermancencia
        '
        Me.dtaInicioAbonoPermancencia.Caption = "Data de Início do Abono Permanência:"
        Me.dtaInicioAbonoPermancencia.ConsiderNullAsZero = False
        Me.dtaInicioAbonoPermancencia.DataType = SUControls.SUMaskDataType.Data
        Me.dtaInicioAbonoPermancencia.Enabled = False
        Me.dtaInicioAbonoPermancencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtaInicioAbonoPermancencia.HelpButton = True
        Me.dtaInicioAbonoPermancencia.KeyPreview = True
        Me.dtaInicioAbonoPermancencia.Location = New System.Drawing.Point(273, 105)
        Me.dtaInicioAbonoPermancencia.Mask = "DD/MM/YYYY"
        Me.dtaInicioAbonoPermancencia.Name = "dtaInicioAbonoPermancencia"
        Me.dtaInicioAbonoPermancencia.Size = New System.Drawing.Size(293, 20)
        Me.dtaInicioAbonoPermancencia.TabIndex = 199
        Me.dtaInicioAbonoPermancencia.Version = SUControls.SUMaskButton.Novo
        '
        'cmbAbonoPermancencia
        '
        Me.cmbAbonoPermancencia.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAbonoPermancencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAbonoPermancencia.Location = New System.Drawing.Point(168, 105)
        Me.cmbAbonoPermancencia.Name = "cmbAbonoPermancencia"
        Me.cmbAbonoPermancencia.Size = New System.Drawing.Size(77, 21)
        Me.cmbAbonoPermancencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbAbonoPermancencia.TabIndex = 197
        '
        'SuLabel1
        '
        Me.SuLabel1.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel1.Location = New System.Drawing.Point(52, 109)
        Me.SuLabel1.Name = "SuLabel1"
        Me.SuLabel1.Size = New System.Drawing.Size(119, 13)
        Me.SuLabel1.TabIndex = 198
        Me.SuLabel1.Text = "Abono Permanência"
        '
        'lblSuspensaoProgressaoFaixaSalarial
        '
        Me.lblSuspensaoProgressaoFaixaSalarial.BackColor = System.Drawing.SystemColors.Control
        Me.lblSuspensaoProgressaoFaixaSalarial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuspensaoProgressaoFaixaSalarial.ForeColor = System.Drawing.Color.Maroon
        Me.lblSuspensaoProgressaoFaixaSalarial.Location = New System.Drawing.Point(788, 355)
        Me.lblSuspensaoProgressaoFaixaSalarial.Name = "lblSuspensaoProgressaoFaixaSalarial"
        Me.lblSuspensaoProgressaoFaixaSalarial.Size = New System.Drawing.Size(196, 39)
        Me.lblSuspensaoProgressaoFaixaSalarial.TabIndex = 196
        Me.lblSuspensaoProgressaoFaixaSalarial.Text = "Suspensão da progressão de faixa salarial conforme Lei 173/2020."
        Me.lblSuspensaoProgressaoFaixaSalarial.Visible = False
        '
        'SuTabAssist4
        '
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(884, 479)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist4.TabIndex = 69
        Me.SuTabAssist4.TabObject = "SSTab1"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        '
        'mskdtNomeacao
        '
        Me.mskdtNomeacao.Caption = "Data da Nomeação:"
        Me.mskdtNomeacao.ConsiderNullAsZero = False
        Me.mskdtNomeacao.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtNomeacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtNomeacao.HelpButton = True
        Me.mskdtNomeacao.KeyPreview = True
        Me.mskdtNomeacao.Location = New System.Drawing.Point(64, 130)
        Me.mskdtNomeacao.Mask = "DD/MM/YYYY"
        Me.mskdtNomeacao.Name = "mskdtNomeacao"
        Me.mskdtNomeacao.Size = New System.Drawing.Size(201, 20)
        Me.mskdtNomeacao.TabIndex = 48
        Me.mskdtNomeacao.Version = SUControls.SUMaskButton.Novo
        '
        'cbocdNaturezaAtividade
        '
        Me.cbocdNaturezaAtividade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbocdNaturezaAtividade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbocdNaturezaAtividade.Location = New System.Drawing.Point(168, 80)
        Me.cbocdNaturezaAtividade.Name = "cbocdNaturezaAtividade"
        Me.cbocdNaturezaAtividade.Size = New System.Drawing.Size(203, 21)
        Me.cbocdNaturezaAtividade.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cbocdNaturezaAtividade.TabIndex = 47
        '
        'chkSuspendeCargo
        '
        Me.chkSuspendeCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuspendeCargo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuspendeCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuspendeCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuspendeCargo.Location = New System.Drawing.Point(513, 353)
        Me.chkSuspendeCargo.Name = "chkSuspendeCargo"
        Me.chkSuspendeCargo.Size = New System.Drawing.Size(208, 18)
        Me.chkSuspendeCargo.TabIndex = 63
        Me.chkSuspendeCargo.Text = "Suspende progressão => Cargo(&Z):"
        Me.chkSuspendeCargo.UseVisualStyleBackColor = False
        '
        'chkSuspendeFaixa
        '
        Me.chkSuspendeFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkSuspendeFaixa.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkSuspendeFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSuspendeFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSuspendeFaixa.Location = New System.Drawing.Point(720, 354)
        Me.chkSuspendeFaixa.Name = "chkSuspendeFaixa"
        Me.chkSuspendeFaixa.Size = New System.Drawing.Size(61, 18)
        Me.chkSuspendeFaixa.TabIndex = 64
        Me.chkSuspendeFaixa.Text = "Fai&xa:"
        Me.chkSuspendeFaixa.UseVisualStyleBackColor = False
        '
        'chkConcursado
        '
        Me.chkConcursado.BackColor = System.Drawing.SystemColors.Control
        Me.chkConcursado.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkConcursado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConcursado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConcursado.Location = New System.Drawing.Point(70, 154)
        Me.chkConcursado.Name = "chkConcursado"
        Me.chkConcursado.Size = New System.Drawing.Size(115, 18)
        Me.chkConcursado.TabIndex = 50
        Me.chkConcursado.Text = "Concursado (&Q):"
        Me.chkConcursado.UseVisualStyleBackColor = False
        '
        'cboTpPagamento
        '
        Me.cboTpPagamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpPagamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpPagamento.Location = New System.Drawing.Point(166, 214)
        Me.cboTpPagamento.Name = "cboTpPagamento"
        Me.cboTpPagamento.Size = New System.Drawing.Size(141, 21)
        Me.cboTpPagamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpPagamento.TabIndex = 56
        '
        'cmdAtoLegal_005
        '
        Me.cmdAtoLegal_005.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal_005.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal_005.Image = CType(resources.GetObject("cmdAtoLegal_005.Image"), System.Drawing.Image)
        Me.cmdAtoLegal_005.Location = New System.Drawing.Point(654, 264)
        Me.cmdAtoLegal_005.Name = "cmdAtoLegal_005"
        Me.cmdAtoLegal_005.Picture = CType(resources.GetObject("cmdAtoLegal_005.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal_005.Size = New System.Drawing.Size(184, 23)
        Me.cmdAtoLegal_005.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal_005.TabIndex = 65
        Me.cmdAtoLegal_005.Text = "Ato Legal de Alteração Salarial"
        Me.cmdAtoLegal_005.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdAtoLegal_005, "Ato Legal de Alteração Salarial")
        Me.cmdAtoLegal_005.UseVisualStyleBackColor = False
        '
        'mskdtPosseCargo
        '
        Me.mskdtPosseCargo.Caption = "Data da Posse do Cargo:"
        Me.mskdtPosseCargo.ConsiderNullAsZero = False
        Me.mskdtPosseCargo.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtPosseCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtPosseCargo.KeyPreview = True
        Me.mskdtPosseCargo.Location = New System.Drawing.Point(41, 174)
        Me.mskdtPosseCargo.Mask = "DD/MM/YYYY"
        Me.mskdtPosseCargo.Name = "mskdtPosseCargo"
        Me.mskdtPosseCargo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtPosseCargo.Size = New System.Drawing.Size(211, 20)
        Me.mskdtPosseCargo.TabIndex = 53
        '
        'cmdAtoLegal_002
        '
        Me.cmdAtoLegal_002.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdAtoLegal_002.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAtoLegal_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAtoLegal_002.Image = CType(resources.GetObject("cmdAtoLegal_002.Image"), System.Drawing.Image)
        Me.cmdAtoLegal_002.Location = New System.Drawing.Point(610, 9)
        Me.cmdAtoLegal_002.Name = "cmdAtoLegal_002"
        Me.cmdAtoLegal_002.Picture = CType(resources.GetObject("cmdAtoLegal_002.Picture"), System.Drawing.Image)
        Me.cmdAtoLegal_002.Size = New System.Drawing.Size(151, 23)
        Me.cmdAtoLegal_002.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdAtoLegal_002.TabIndex = 66
        Me.cmdAtoLegal_002.Text = "Ato Legal de Nomeação"
        Me.cmdAtoLegal_002.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdAtoLegal_002, "Ato de Nomeação")
        Me.cmdAtoLegal_002.UseVisualStyleBackColor = False
        '
        'txtnrConcurso
        '
        Me.txtnrConcurso.Alignment = SUControls.SUMaskAlignment.Rigth
        Me.txtnrConcurso.Caption = "Número de Inscrição:"
        Me.txtnrConcurso.ConsiderNullAsZero = False
        Me.txtnrConcurso.DataType = SUControls.SUMaskDataType.Numero
    End Sub

End Class
