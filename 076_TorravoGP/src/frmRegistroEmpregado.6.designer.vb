Partial Class frmRegistroEmpregado
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistroEmpregado))
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn17 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn18 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn19 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn20 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn21 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn22 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn23 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn28 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        SuLabel2.Name = "SuLabel2"
        SuLabel2.Size = New System.Drawing.Size(150, 13)
        SuLabel2.TabIndex = 202
        SuLabel2.Text = "Possui Doença Incapacitante:"
        SuLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        SuTabAssist8.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist8.Location = New System.Drawing.Point(887, 487)
        SuTabAssist8.Name = "SuTabAssist8"
        SuTabAssist8.Size = New System.Drawing.Size(58, 13)
        SuTabAssist8.TabIndex = 145
        SuTabAssist8.TabObject = "SSTab1"
        SuTabAssist8.TabPage = CType(7, Short)
        frmOrigem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        frmOrigem.BackColor = System.Drawing.SystemColors.Control
        frmOrigem.Controls.Add(Me.cmdAtoLegal_004)
        frmOrigem.Controls.Add(Me.mskcdVerbaSalario)
        frmOrigem.Controls.Add(Me.mskcdEntidade)
        frmOrigem.Controls.Add(Me.msksqContratoTit)
        frmOrigem.Controls.Add(Me.mskcdMatriculaTit)
        frmOrigem.Controls.Add(Me.mskcdCargoOrigem)
        frmOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        frmOrigem.ForeColor = System.Drawing.SystemColors.ControlText
        frmOrigem.Location = New System.Drawing.Point(7, 202)
        frmOrigem.Name = "frmOrigem"
        frmOrigem.Size = New System.Drawing.Size(978, 133)
        frmOrigem.TabIndex = 138
        frmOrigem.TabStop = False
        frmOrigem.Text = "Origem Inativo/Pensionista"
        cmdAtoLegal_004.BackColor = System.Drawing.SystemColors.ButtonFace
        cmdAtoLegal_004.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        cmdAtoLegal_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdAtoLegal_004.Image = CType(resources.GetObject("cmdAtoLegal_004.Image"), System.Drawing.Image)
        cmdAtoLegal_004.Location = New System.Drawing.Point(756, 92)
        cmdAtoLegal_004.Name = "cmdAtoLegal_004"
        cmdAtoLegal_004.Picture = CType(resources.GetObject("cmdAtoLegal_004.Picture"), System.Drawing.Image)
        cmdAtoLegal_004.Size = New System.Drawing.Size(133, 23)
        cmdAtoLegal_004.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        cmdAtoLegal_004.TabIndex = 0
        cmdAtoLegal_004.Text = "Ato Legal de Pensão"
        cmdAtoLegal_004.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(cmdAtoLegal_004, "Ato Legal de Pensão")
        Me.cmdAtoLegal_004.UseVisualStyleBackColor = False
        mskcdVerbaSalario.Alignment = SUControls.SUMaskAlignment.Left
        mskcdVerbaSalario.Caption = "Verba do Salário:"
        mskcdVerbaSalario.ConsiderNullAsZero = False
        mskcdVerbaSalario.DataType = SUControls.SUMaskDataType.Integer
        mskcdVerbaSalario.DescriptionLength = 32
        mskcdVerbaSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskcdVerbaSalario.HelpButton = True
        mskcdVerbaSalario.KeyPreview = True
        mskcdVerbaSalario.Location = New System.Drawing.Point(38, 70)
        mskcdVerbaSalario.Mask = "###0"
        mskcdVerbaSalario.Name = "mskcdVerbaSalario"
        mskcdVerbaSalario.Scrollbars = SUControls.SUMaskScrollbars.None
        mskcdVerbaSalario.Size = New System.Drawing.Size(514, 20)
        mskcdVerbaSalario.TabIndex = 142
        mskcdEntidade.Alignment = SUControls.SUMaskAlignment.Left
        mskcdEntidade.Caption = "Empresa:"
        mskcdEntidade.ConsiderNullAsZero = False
        mskcdEntidade.DataType = SUControls.SUMaskDataType.Integer
        mskcdEntidade.DescriptionLength = 33
        mskcdEntidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskcdEntidade.HelpButton = True
        mskcdEntidade.KeyPreview = True
        mskcdEntidade.Location = New System.Drawing.Point(78, 19)
        mskcdEntidade.Mask = "###0"
        mskcdEntidade.Name = "mskcdEntidade"
        mskcdEntidade.Scrollbars = SUControls.SUMaskScrollbars.None
        mskcdEntidade.Size = New System.Drawing.Size(485, 20)
        mskcdEntidade.TabIndex = 139
        msksqContratoTit.Alignment = SUControls.SUMaskAlignment.Left
        msksqContratoTit.ConsiderNullAsZero = False
        msksqContratoTit.DataType = SUControls.SUMaskDataType.Integer
        msksqContratoTit.DescriptionLength = 29
        msksqContratoTit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        msksqContratoTit.HelpButton = True
        msksqContratoTit.KeyPreview = True
        msksqContratoTit.Location = New System.Drawing.Point(187, 44)
        msksqContratoTit.Mask = "0"
        msksqContratoTit.Name = "msksqContratoTit"
        msksqContratoTit.Scrollbars = SUControls.SUMaskScrollbars.None
        msksqContratoTit.Size = New System.Drawing.Size(367, 20)
        msksqContratoTit.TabIndex = 141
        mskcdMatriculaTit.Alignment = SUControls.SUMaskAlignment.Left
        mskcdMatriculaTit.Caption = "Matrícula/Contrato:"
        mskcdMatriculaTit.ConsiderNullAsZero = False
        mskcdMatriculaTit.DataType = SUControls.SUMaskDataType.Integer
        mskcdMatriculaTit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskcdMatriculaTit.KeyPreview = True
        mskcdMatriculaTit.Location = New System.Drawing.Point(26, 44)
        mskcdMatriculaTit.Mask = "######0"
        mskcdMatriculaTit.Name = "mskcdMatriculaTit"
        mskcdMatriculaTit.Scrollbars = SUControls.SUMaskScrollbars.None
        mskcdMatriculaTit.Size = New System.Drawing.Size(161, 20)
        mskcdMatriculaTit.TabIndex = 140
        mskcdCargoOrigem.Alignment = SUControls.SUMaskAlignment.Left
        mskcdCargoOrigem.Caption = "Cargo:"
        mskcdCargoOrigem.ConsiderNullAsZero = False
        mskcdCargoOrigem.DataType = SUControls.SUMaskDataType.Integer
        mskcdCargoOrigem.DescriptionLength = 31
        mskcdCargoOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskcdCargoOrigem.HelpButton = True
        mskcdCargoOrigem.KeyPreview = True
        mskcdCargoOrigem.Location = New System.Drawing.Point(90, 96)
        mskcdCargoOrigem.Mask = "###0"
        mskcdCargoOrigem.Name = "mskcdCargoOrigem"
        mskcdCargoOrigem.Scrollbars = SUControls.SUMaskScrollbars.None
        mskcdCargoOrigem.Size = New System.Drawing.Size(453, 20)
        mskcdCargoOrigem.TabIndex = 143
        cmdAtoLegal_003.BackColor = System.Drawing.SystemColors.ButtonFace
        cmdAtoLegal_003.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        cmdAtoLegal_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdAtoLegal_003.Image = CType(resources.GetObject("cmdAtoLegal_003.Image"), System.Drawing.Image)
        cmdAtoLegal_003.Location = New System.Drawing.Point(567, 31)
        cmdAtoLegal_003.Name = "cmdAtoLegal_003"
        cmdAtoLegal_003.Picture = CType(resources.GetObject("cmdAtoLegal_003.Picture"), System.Drawing.Image)
        cmdAtoLegal_003.Size = New System.Drawing.Size(165, 23)
        cmdAtoLegal_003.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        cmdAtoLegal_003.TabIndex = 139
        cmdAtoLegal_003.Text = "Ato Legal de Aposentadoria"
        cmdAtoLegal_003.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(cmdAtoLegal_003, "Ato Legal de Aposentadoria")
        Me.cmdAtoLegal_003.UseVisualStyleBackColor = False
        mskcdTipoAposentadoria.Alignment = SUControls.SUMaskAlignment.Left
        mskcdTipoAposentadoria.Caption = "Tipo de Aposentadoria:"
        mskcdTipoAposentadoria.ConsiderNullAsZero = False
        mskcdTipoAposentadoria.DataType = SUControls.SUMaskDataType.Integer
        mskcdTipoAposentadoria.DescriptionLength = 27
        mskcdTipoAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskcdTipoAposentadoria.HelpButton = True
        mskcdTipoAposentadoria.KeyPreview = True
        mskcdTipoAposentadoria.Location = New System.Drawing.Point(71, 32)
        mskcdTipoAposentadoria.Mask = "#0"
        mskcdTipoAposentadoria.Name = "mskcdTipoAposentadoria"
        mskcdTipoAposentadoria.Scrollbars = SUControls.SUMaskScrollbars.None
        mskcdTipoAposentadoria.Size = New System.Drawing.Size(470, 20)
        mskcdTipoAposentadoria.TabIndex = 135
        mskDtAposentadoria.Caption = "Data para Aposentadoria:"
        mskDtAposentadoria.ConsiderNullAsZero = False
        mskDtAposentadoria.DataType = SUControls.SUMaskDataType.Date
        mskDtAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskDtAposentadoria.KeyPreview = True
        mskDtAposentadoria.Location = New System.Drawing.Point(59, 7)
        mskDtAposentadoria.Mask = "DD/MM/YYYY"
        mskDtAposentadoria.Name = "mskDtAposentadoria"
        mskDtAposentadoria.Scrollbars = SUControls.SUMaskScrollbars.None
        mskDtAposentadoria.Size = New System.Drawing.Size(215, 20)
        mskDtAposentadoria.TabIndex = 134
        txtObsAposent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        txtObsAposent.Caption = "Observações:"
        txtObsAposent.ConsiderNullAsZero = False
        txtObsAposent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtObsAposent.KeyPreview = True
        txtObsAposent.Location = New System.Drawing.Point(7, 341)
        txtObsAposent.MaxLength = 500
        txtObsAposent.MultiLine = True
        txtObsAposent.Name = "txtObsAposent"
        txtObsAposent.Size = New System.Drawing.Size(978, 70)
        txtObsAposent.TabIndex = 144
        frmMolestia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        frmMolestia.BackColor = System.Drawing.SystemColors.Control
        frmMolestia.Controls.Add(Me.trgMolestia)
        frmMolestia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        frmMolestia.ForeColor = System.Drawing.SystemColors.ControlText
        frmMolestia.Location = New System.Drawing.Point(7, 98)
        frmMolestia.Name = "frmMolestia"
        frmMolestia.Size = New System.Drawing.Size(978, 103)
        frmMolestia.TabIndex = 136
        frmMolestia.TabStop = False
        frmMolestia.Text = "Isenção Moléstia Grave (IRRF)"
        trgMolestia.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        trgMolestia.AutoRedraw = True
        trgMolestia.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgMolestia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgMolestia.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn1.Length = 6
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 40
        SUGridColumn1.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        trgMolestia.Layouts.Add(SUGridLayout1)
        trgMolestia.LineInsertType = SUControls.SUGridLineInsertType.AtEnd
        trgMolestia.Location = New System.Drawing.Point(12, 20)
        trgMolestia.Name = "trgMolestia"
        trgMolestia.Size = New System.Drawing.Size(956, 70)
        trgMolestia.TabIndex = 136
        SSTab1_TabPage8.BackColor = System.Drawing.SystemColors.Control
        SSTab1_TabPage8.Controls.Add(Me.Frame9)
        SSTab1_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SSTab1_TabPage8.Location = New System.Drawing.Point(4, 24)
        SSTab1_TabPage8.Name = "SSTab1_TabPage8"
        SSTab1_TabPage8.Size = New System.Drawing.Size(1000, 530)
        SSTab1_TabPage8.TabIndex = 8
        SSTab1_TabPage8.Text = "Concurso"
        Frame9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Frame9.BackColor = System.Drawing.SystemColors.Control
        Frame9.Controls.Add(Me.SuTabAssist9)
        Frame9.Controls.Add(Me.trgConcurso)
        Frame9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Frame9.ForeColor = System.Drawing.SystemColors.ControlText
        Frame9.Location = New System.Drawing.Point(4, 3)
        Frame9.Name = "Frame9"
        Frame9.Size = New System.Drawing.Size(993, 524)
        Frame9.TabIndex = 147
        SuTabAssist9.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist9.Location = New System.Drawing.Point(861, 504)
        SuTabAssist9.Name = "SuTabAssist9"
        SuTabAssist9.Size = New System.Drawing.Size(58, 13)
        SuTabAssist9.TabIndex = 148
        SuTabAssist9.TabObject = "SSTab1"
        SuTabAssist9.TabPage = CType(8, Short)
        trgConcurso.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        trgConcurso.AutoRedraw = True
        trgConcurso.Editable = True
        trgConcurso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgConcurso.KeyPreview = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Tipo do Concurso"
        SUGridColumn2.HelpContextID = 390001
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.Length = 3
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridVListItem1.Data = "     "
        SUGridVListItem1.Text = " "
        SUGridVListItem2.Data = "0"
        SUGridVListItem2.Text = "Concurso Público"
        SUGridVListItem3.Data = "1"
        SUGridVListItem3.Text = "Processo Seletivo"
        SUGridColumn2.VList.Add(SUGridVListItem1)
        SUGridColumn2.VList.Add(SUGridVListItem2)
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridColumn2.VListStyle = 17
        SUGridColumn2.VListTranslate = True
        SUGridColumn2.VListType = SUControls.SUGridVListType.Multiline
        SUGridColumn2.Width = 19
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Int
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Nro / Ano"
        SUGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn3.HelpButton = True
        SUGridColumn3.HelpContextID = 390002
        SUGridColumn3.LeaveIfEmpty = True
        SUGridColumn3.LeaveIfZero = True
        SUGridColumn3.Length = 0
        SUGridColumn3.Mask = "0000/0000"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn3.VListStyle = 0
        SUGridColumn3.Width = 12
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn4.DataType = SUControls.SUGridColumnDataType.Int
        SUGridColumn4.Header = "Cargo"
        SUGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn4.HelpContextID = 390003
        SUGridColumn4.Length = 0
        SUGridColumn4.Mask = "####"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn4.VListStyle = 0
        SUGridColumn4.Width = 8
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn5.Header = "Descrição"
        SUGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn5.Length = 6
        SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn5.VListStyle = 0
        SUGridColumn5.Width = 30
        SUGridColumn5.ZeroIsValid = False
        SUGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn6.Header = "Função"
        SUGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn6.Length = 0
        SUGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn6.VListStyle = 0
        SUGridColumn6.Width = 8
        SUGridColumn6.ZeroIsValid = False
        SUGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn8.Header = "Descrição"
        SUGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn8.Mask = "&&&&&"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.Width = 30
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn7.DataType = SUControls.SUGridColumnDataType.Int
        SUGridColumn7.Header = "Inscrição"
        SUGridColumn7.HelpContextID = 390004
        SUGridColumn7.Length = 0
        SUGridColumn7.Mask = "###############"
        SUGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn7.VListStyle = 0
        SUGridColumn7.Width = 18
        SUGridColumn7.ZeroIsValid = False
        SUGridColumn9.DataType = SUControls.SUGridColumnDataType.[Date]
        SUGridColumn9.Editable = True
        SUGridColumn9.Header = "Data de Validade"
        SUGridColumn9.HelpContextID = 390005
        SUGridColumn9.Length = 10
        SUGridColumn9.Mask = "DD/MM/YYYY"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.Width = 16
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn2)
        SUGridLayout2.Columns.Add(SUGridColumn3)
        SUGridLayout2.Columns.Add(SUGridColumn4)
        SUGridLayout2.Columns.Add(SUGridColumn5)
        SUGridLayout2.Columns.Add(SUGridColumn6)
        SUGridLayout2.Columns.Add(SUGridColumn8)
        SUGridLayout2.Columns.Add(SUGridColumn7)
        SUGridLayout2.Columns.Add(SUGridColumn9)
        trgConcurso.Layouts.Add(SUGridLayout2)
        trgConcurso.LineInsertType = SUControls.SUGridLineInsertType.AtEnd
        trgConcurso.Location = New System.Drawing.Point(0, 0)
        trgConcurso.Name = "trgConcurso"
        trgConcurso.Size = New System.Drawing.Size(993, 502)
        trgConcurso.TabIndex = 147
        SSTab1_TabPage9.BackColor = System.Drawing.SystemColors.Control
        SSTab1_TabPage9.Controls.Add(Me.Frame10)
        SSTab1_TabPage9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SSTab1_TabPage9.Location = New System.Drawing.Point(4, 24)
        SSTab1_TabPage9.Name = "SSTab1_TabPage9"
        SSTab1_TabPage9.Size = New System.Drawing.Size(1000, 530)
        SSTab1_TabPage9.TabIndex = 9
        SSTab1_TabPage9.Text = "Ind.Funcional"
        Frame10.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Frame10.BackColor = System.Drawing.SystemColors.Control
        Frame10.Controls.Add(Me.SuTabAssist10)
        Frame10.Controls.Add(Me.trgIndicadorFuncional)
        Frame10.Controls.Add(Me.lblIndicador)
        Frame10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Frame10.ForeColor = System.Drawing.SystemColors.ControlText
        Frame10.Location = New System.Drawing.Point(3, 3)
        Frame10.Name = "Frame10"
        Frame10.Size = New System.Drawing.Size(994, 525)
        Frame10.TabIndex = 153
        SuTabAssist10.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist10.Location = New System.Drawing.Point(877, 484)
        SuTabAssist10.Name = "SuTabAssist10"
        SuTabAssist10.Size = New System.Drawing.Size(58, 13)
        SuTabAssist10.TabIndex = 154
        SuTabAssist10.TabObject = "SSTab1"
        SuTabAssist10.TabPage = CType(9, Short)
        trgIndicadorFuncional.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        trgIndicadorFuncional.AutoRedraw = True
        trgIndicadorFuncional.Editable = True
        trgIndicadorFuncional.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgIndicadorFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgIndicadorFuncional.KeyPreview = True
        SUGridColumn10.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn10.DataType = SUControls.SUGridColumnDataType.Int
        SUGridColumn10.Header = "Grupo"
        SUGridColumn10.HeaderAlign = SUControls.SUGridAlignment.Right
        SUGridColumn10.LeaveIfZero = True
        SUGridColumn10.Length = 0
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.Width = 7
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn11.Header = "Descrição"
        SUGridColumn11.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn11.Length = 0
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.Width = 30
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn12.DataType = SUControls.SUGridColumnDataType.Int
        SUGridColumn12.Header = "Indicador"
        SUGridColumn12.LeaveIfZero = True
        SUGridColumn12.Length = 0
        SUGridColumn12.Mask = "####"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.Width = 8
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn13.Header = "Descrição"
        SUGridColumn13.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn13.Length = 10
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.Width = 30
        SUGridColumn13.ZeroIsValid = False
        SUGridColumn17.Alignment = SUControls.SUGridAlignment.Right
        SUGridColumn17.Editable = True
        SUGridColumn17.Header = "Sequência"
        SUGridColumn17.HelpButton = True
        SUGridColumn17.HelpContextID = 390011
        SUGridColumn17.LeaveIfEmpty = True
        SUGridColumn17.Length = 4
        SUGridColumn17.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn17.VListStyle = 0
        SUGridColumn17.Width = 9
        SUGridColumn17.ZeroIsValid = False
        SUGridColumn18.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn18.Header = "Descrição"
        SUGridColumn18.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn18.Length = 0
        SUGridColumn18.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn18.ToolTipType = SUControls.SUGridToolTipType.Cell
        SUGridColumn18.VListStyle = 0
        SUGridColumn18.Width = 50
        SUGridColumn18.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn10)
        SUGridLayout3.Columns.Add(SUGridColumn11)
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        SUGridLayout3.Columns.Add(SUGridColumn17)
        SUGridLayout3.Columns.Add(SUGridColumn18)
        trgIndicadorFuncional.Layouts.Add(SUGridLayout3)
        trgIndicadorFuncional.LineInsertType = SUControls.SUGridLineInsertType.AtEnd
        trgIndicadorFuncional.Location = New System.Drawing.Point(0, 0)
        trgIndicadorFuncional.Name = "trgIndicadorFuncional"
        trgIndicadorFuncional.Size = New System.Drawing.Size(994, 484)
        trgIndicadorFuncional.TabIndex = 153
        lblIndicador.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        lblIndicador.BackColor = System.Drawing.SystemColors.Control
        lblIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblIndicador.ForeColor = System.Drawing.SystemColors.ControlText
        lblIndicador.Location = New System.Drawing.Point(3, 504)
        lblIndicador.Name = "lblIndicador"
        lblIndicador.Size = New System.Drawing.Size(988, 15)
        lblIndicador.TabIndex = 137
        lblIndicador.Text = "Os Indicadores com (*) são obrigatórios por funcionário"
        lblIndicador.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        SSTab1_TabPage10.BackColor = System.Drawing.SystemColors.Control
        SSTab1_TabPage10.Controls.Add(Me.BotaoGambiarraTabAssist)
        SSTab1_TabPage10.Controls.Add(Me.SuTabAssist11)
        SSTab1_TabPage10.Controls.Add(Me.lblNaturezaDo)
        SSTab1_TabPage10.Controls.Add(Me.lblNívelDo)
        SSTab1_TabPage10.Controls.Add(Me.mskSupervisorEstagio)
        SSTab1_TabPage10.Controls.Add(Me.mskAgenteIntegracao)
        SSTab1_TabPage10.Controls.Add(Me.mskInstEnsino)
        SSTab1_TabPage10.Controls.Add(Me.mskdtPrevistaTerminoEstagio)
        SSTab1_TabPage10.Controls.Add(Me.mskvlBolsaEstagio)
        SSTab1_TabPage10.Controls.Add(Me.mskareaEstagio)
        SSTab1_TabPage10.Controls.Add(Me.mksnrApoliceSeguroEstagio)
        SSTab1_TabPage10.Controls.Add(Me.cbonatEstagio)
        SSTab1_TabPage10.Controls.Add(Me.cbonivEstagio)
        SSTab1_TabPage10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SSTab1_TabPage10.Location = New System.Drawing.Point(4, 24)
        SSTab1_TabPage10.Name = "SSTab1_TabPage10"
        SSTab1_TabPage10.Size = New System.Drawing.Size(1000, 530)
        SSTab1_TabPage10.TabIndex = 10
        SSTab1_TabPage10.Text = "Estágio"
        BotaoGambiarraTabAssist.BackColor = System.Drawing.SystemColors.ButtonFace
        BotaoGambiarraTabAssist.Location = New System.Drawing.Point(176, 251)
        BotaoGambiarraTabAssist.Name = "BotaoGambiarraTabAssist"
        BotaoGambiarraTabAssist.Size = New System.Drawing.Size(20, 18)
        BotaoGambiarraTabAssist.TabIndex = 210
        Me.BotaoGambiarraTabAssist.UseVisualStyleBackColor = False
        SuTabAssist11.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist11.Location = New System.Drawing.Point(895, 441)
        SuTabAssist11.Name = "SuTabAssist11"
        SuTabAssist11.Size = New System.Drawing.Size(64, 13)
        SuTabAssist11.TabIndex = 211
        SuTabAssist11.TabObject = "SSTab1"
        SuTabAssist11.TabPage = CType(10, Short)
        lblNaturezaDo.AutoSize = True
        lblNaturezaDo.BackColor = System.Drawing.SystemColors.Control
        lblNaturezaDo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        lblNaturezaDo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNaturezaDo.ForeColor = System.Drawing.SystemColors.ControlText
        lblNaturezaDo.Location = New System.Drawing.Point(69, 41)
        lblNaturezaDo.Name = "lblNaturezaDo"
        lblNaturezaDo.Size = New System.Drawing.Size(106, 13)
        lblNaturezaDo.TabIndex = 205
        lblNaturezaDo.Text = "Natureza do Estágio:"
        lblNaturezaDo.TextAlign = System.Drawing.ContentAlignment.TopRight
        lblNívelDo.AutoSize = True
        lblNívelDo.BackColor = System.Drawing.SystemColors.Control
        lblNívelDo.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        lblNívelDo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblNívelDo.ForeColor = System.Drawing.SystemColors.ControlText
        lblNívelDo.Location = New System.Drawing.Point(86, 64)
        lblNívelDo.Name = "lblNívelDo"
        lblNívelDo.Size = New System.Drawing.Size(89, 13)
        lblNívelDo.TabIndex = 206
        lblNívelDo.Text = "Nível do Estágio:"
        lblNívelDo.TextAlign = System.Drawing.ContentAlignment.TopRight
        mskSupervisorEstagio.Alignment = SUControls.SUMaskAlignment.Left
        mskSupervisorEstagio.Caption = "Supervisor do Estágio:"
        mskSupervisorEstagio.ConsiderNullAsZero = False
        mskSupervisorEstagio.DataType = SUControls.SUMaskDataType.Integer
        mskSupervisorEstagio.DescriptionLength = 30
        mskSupervisorEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskSupervisorEstagio.HelpButton = True
        mskSupervisorEstagio.KeyPreview = True
        mskSupervisorEstagio.Location = New System.Drawing.Point(60, 225)
        mskSupervisorEstagio.Mask = "########"
        mskSupervisorEstagio.Name = "mskSupervisorEstagio"
        mskSupervisorEstagio.Size = New System.Drawing.Size(537, 20)
        mskSupervisorEstagio.TabIndex = 209
        mskAgenteIntegracao.Alignment = SUControls.SUMaskAlignment.Left
        mskAgenteIntegracao.Caption = "Agente de Integração:"
        mskAgenteIntegracao.ConsiderNullAsZero = False
        mskAgenteIntegracao.DataType = SUControls.SUMaskDataType.Integer
        mskAgenteIntegracao.DescriptionLength = 30
        mskAgenteIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskAgenteIntegracao.HelpButton = True
        mskAgenteIntegracao.KeyPreview = True
        mskAgenteIntegracao.Location = New System.Drawing.Point(60, 202)
        mskAgenteIntegracao.Mask = "########"
        mskAgenteIntegracao.Name = "mskAgenteIntegracao"
        mskAgenteIntegracao.Size = New System.Drawing.Size(537, 20)
        mskAgenteIntegracao.TabIndex = 208
        mskInstEnsino.Alignment = SUControls.SUMaskAlignment.Left
        mskInstEnsino.Caption = "Instituição de Ensino:"
        mskInstEnsino.ConsiderNullAsZero = False
        mskInstEnsino.DataType = SUControls.SUMaskDataType.Integer
        mskInstEnsino.DescriptionLength = 30
        mskInstEnsino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskInstEnsino.HelpButton = True
        mskInstEnsino.KeyPreview = True
        mskInstEnsino.Location = New System.Drawing.Point(64, 179)
        mskInstEnsino.Mask = "########"
        mskInstEnsino.Name = "mskInstEnsino"
        mskInstEnsino.Size = New System.Drawing.Size(533, 20)
        mskInstEnsino.TabIndex = 207
        mskdtPrevistaTerminoEstagio.Caption = "Data Prevista para Término:"
        mskdtPrevistaTerminoEstagio.ConsiderNullAsZero = False
        mskdtPrevistaTerminoEstagio.DataType = SUControls.SUMaskDataType.Date
        mskdtPrevistaTerminoEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskdtPrevistaTerminoEstagio.HelpButton = True
        mskdtPrevistaTerminoEstagio.KeyPreview = True
        mskdtPrevistaTerminoEstagio.Location = New System.Drawing.Point(36, 155)
        mskdtPrevistaTerminoEstagio.Mask = "DD/MM/YYYY"
        mskdtPrevistaTerminoEstagio.Name = "mskdtPrevistaTerminoEstagio"
        mskdtPrevistaTerminoEstagio.Size = New System.Drawing.Size(237, 20)
        mskdtPrevistaTerminoEstagio.TabIndex = 204
        mskdtPrevistaTerminoEstagio.Version = SUControls.SUMaskButton.Version1
        mskvlBolsaEstagio.Alignment = SUControls.SUMaskAlignment.Left
        mskvlBolsaEstagio.Caption = "Valor da Bolsa:"
        mskvlBolsaEstagio.ConsiderNullAsZero = False
        mskvlBolsaEstagio.DataType = SUControls.SUMaskDataType.Integer
        mskvlBolsaEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskvlBolsaEstagio.KeyPreview = True
        mskvlBolsaEstagio.Location = New System.Drawing.Point(96, 132)
        mskvlBolsaEstagio.Mask = "###########0,00"
        mskvlBolsaEstagio.Name = "mskvlBolsaEstagio"
        mskvlBolsaEstagio.Size = New System.Drawing.Size(189, 20)
        mskvlBolsaEstagio.TabIndex = 203
        mskareaEstagio.Caption = "Área de Atuação:"
        mskareaEstagio.ConsiderNullAsZero = False
        mskareaEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskareaEstagio.KeyPreview = True
        mskareaEstagio.Location = New System.Drawing.Point(84, 86)
        mskareaEstagio.MaxLength = 50
        mskareaEstagio.Name = "mskareaEstagio"
        mskareaEstagio.Size = New System.Drawing.Size(435, 20)
        mskareaEstagio.TabIndex = 201
        mksnrApoliceSeguroEstagio.Caption = "Número da Apólice de Seguro:"
        mksnrApoliceSeguroEstagio.ConsiderNullAsZero = False
        mksnrApoliceSeguroEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mksnrApoliceSeguroEstagio.KeyPreview = True
        mksnrApoliceSeguroEstagio.Location = New System.Drawing.Point(20, 109)
        mksnrApoliceSeguroEstagio.MaxLength = 30
        mksnrApoliceSeguroEstagio.Name = "mksnrApoliceSeguroEstagio"
        mksnrApoliceSeguroEstagio.Size = New System.Drawing.Size(393, 20)
        mksnrApoliceSeguroEstagio.TabIndex = 202
        cbonatEstagio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbonatEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cbonatEstagio.Location = New System.Drawing.Point(176, 36)
        cbonatEstagio.Name = "cbonatEstagio"
        cbonatEstagio.Size = New System.Drawing.Size(261, 21)
        cbonatEstagio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cbonatEstagio.TabIndex = 199
        cbonivEstagio.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cbonivEstagio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cbonivEstagio.Location = New System.Drawing.Point(176, 60)
        cbonivEstagio.Name = "cbonivEstagio"
        cbonivEstagio.Size = New System.Drawing.Size(261, 21)
        cbonivEstagio.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cbonivEstagio.TabIndex = 200
        SSTab1_TabPage11.BackColor = System.Drawing.SystemColors.Control
        SSTab1_TabPage11.Controls.Add(Me.fraProcessoJudicial)
        SSTab1_TabPage11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SSTab1_TabPage11.Location = New System.Drawing.Point(4, 24)
        SSTab1_TabPage11.Name = "SSTab1_TabPage11"
        SSTab1_TabPage11.Size = New System.Drawing.Size(1000, 530)
        SSTab1_TabPage11.TabIndex = 11
        SSTab1_TabPage11.Text = "Processo"
        fraProcessoJudicial.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        fraProcessoJudicial.BackColor = System.Drawing.SystemColors.Control
        fraProcessoJudicial.Controls.Add(Me.SuTabAssist12)
        fraProcessoJudicial.Controls.Add(Me.trgProcessoJudicial)
        fraProcessoJudicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        fraProcessoJudicial.ForeColor = System.Drawing.SystemColors.ControlText
        fraProcessoJudicial.Location = New System.Drawing.Point(4, 3)
        fraProcessoJudicial.Name = "fraProcessoJudicial"
        fraProcessoJudicial.Size = New System.Drawing.Size(993, 524)
        fraProcessoJudicial.TabIndex = 159
        fraProcessoJudicial.TabStop = False
        fraProcessoJudicial.Text = "Processo Judicial para Isenção do IRRF, INSS e FGTS"
        SuTabAssist12.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist12.Location = New System.Drawing.Point(821, 506)
        SuTabAssist12.Name = "SuTabAssist12"
        SuTabAssist12.Size = New System.Drawing.Size(64, 13)
        SuTabAssist12.TabIndex = 160
        SuTabAssist12.TabObject = "SSTab1"
        SuTabAssist12.TabPage = CType(11, Short)
        trgProcessoJudicial.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        trgProcessoJudicial.AutoRedraw = True
        trgProcessoJudicial.Editable = True
        trgProcessoJudicial.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgProcessoJudicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgProcessoJudicial.InsertEmptyRowOnEnter = True
        trgProcessoJudicial.KeyPreview = True
        SUGridColumn19.DataType = SUControls.SUGridColumnDataType.[Date]
        SUGridColumn19.Editable = True
        SUGridColumn19.Header = "Início"
        SUGridColumn19.HelpButton = True
        SUGridColumn19.LeaveIfEmpty = True
        SUGridColumn19.Length = 6
        SUGridColumn19.Mask = "MM/YYYY"
        SUGridColumn19.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn19.VListStyle = 0
        SUGridColumn19.Width = 11
        SUGridColumn19.ZeroIsValid = False
        SUGridColumn20.DataType = SUControls.SUGridColumnDataType.[Date]
        SUGridColumn20.Editable = True
        SUGridColumn20.Header = "Término"
        SUGridColumn20.HelpButton = True
        SUGridColumn20.LeaveIfEmpty = True
        SUGridColumn20.Length = 6
        SUGridColumn20.Mask = "MM/YYYY"
        SUGridColumn20.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn20.VListStyle = 0
        SUGridColumn20.Width = 11
        SUGridColumn20.ZeroIsValid = False
        SUGridColumn21.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn21.Editable = True
        SUGridColumn21.Header = "Número do Processo para IRRF"
        SUGridColumn21.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn21.HelpButton = True
        SUGridColumn21.LeaveIfEmpty = True
        SUGridColumn21.Length = 21
        SUGridColumn21.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn21.VListStyle = 0
        SUGridColumn21.Width = 28
        SUGridColumn21.ZeroIsValid = False
        SUGridColumn22.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn22.Editable = True
        SUGridColumn22.Header = "Número do Processo para INSS"
        SUGridColumn22.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn22.HelpButton = True
        SUGridColumn22.LeaveIfEmpty = True
        SUGridColumn22.Length = 21
        SUGridColumn22.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn22.VListStyle = 0
        SUGridColumn22.Width = 28
        SUGridColumn22.ZeroIsValid = False
        SUGridColumn23.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn23.Editable = True
        SUGridColumn23.Header = "Número do Processo para FGTS"
        SUGridColumn23.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn23.HelpButton = True
        SUGridColumn23.LeaveIfEmpty = True
        SUGridColumn23.Length = 21
        SUGridColumn23.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn23.VListStyle = 0
        SUGridColumn23.Width = 28
        SUGridColumn23.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn19)
        SUGridLayout4.Columns.Add(SUGridColumn20)
        SUGridLayout4.Columns.Add(SUGridColumn21)
        SUGridLayout4.Columns.Add(SUGridColumn22)
        SUGridLayout4.Columns.Add(SUGridColumn23)
        trgProcessoJudicial.Layouts.Add(SUGridLayout4)
        trgProcessoJudicial.LineInsertType = SUControls.SUGridLineInsertType.AtEnd
        trgProcessoJudicial.Location = New System.Drawing.Point(6, 19)
        trgProcessoJudicial.Name = "trgProcessoJudicial"
        trgProcessoJudicial.RemoveEmptyRowOnExit = True
        trgProcessoJudicial.Size = New System.Drawing.Size(981, 484)
        trgProcessoJudicial.TabIndex = 159
        trgProcessoJudicial.Tag = "0"
        SSTab1_TabPage12.BackColor = System.Drawing.SystemColors.Control
        SSTab1_TabPage12.Controls.Add(Me.lstTabela)
        SSTab1_TabPage12.Controls.Add(Me.trgTabela)
        SSTab1_TabPage12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        SSTab1_TabPage12.Location = New System.Drawing.Point(4, 24)
        SSTab1_TabPage12.Name = "SSTab1_TabPage12"
        SSTab1_TabPage12.Size = New System.Drawing.Size(1000, 530)
        SSTab1_TabPage12.TabIndex = 12
        SSTab1_TabPage12.Text = "Cad. Variável"
        lstTabela.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        lstTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lstTabela.ItemDataValues = "lstTabela\r0"
        lstTabela.Location = New System.Drawing.Point(3, 3)
        lstTabela.Name = "lstTabela"
        lstTabela.Size = New System.Drawing.Size(167, 498)
        lstTabela.TabIndex = 196
        trgTabela.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        trgTabela.AutoRedraw = True
        trgTabela.CausesValidation = False
        trgTabela.Editable = True
        trgTabela.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgTabela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgTabela.KeyPreview = True
        SUGridColumn31.Editable = True
        SUGridColumn31.Mask = "&&&&&"
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn31.VListStyle = 0
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn28.Editable = True
        SUGridColumn28.Mask = "&&&&&"
        SUGridColumn28.Scrollbar = SUControls.SUGridScrollBar.None
        SUGridColumn28.VListStyle = 0
        SUGridColumn28.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn31)
        SUGridLayout5.Columns.Add(SUGridColumn28)
        trgTabela.Layouts.Add(SUGridLayout5)
    End Sub
End Class
