Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAudesp))
        Dim SuButtonBarButton14 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem19 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem20 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem21 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem22 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton15 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton16 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton17 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridVListItem23 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem24 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem25 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem26 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem27 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem28 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem29 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem30 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridVListItem31 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton18 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton19 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        '
        'SuButtonBarButton14
        '
        SuButtonBarButton14.AccessKey = "P"
        SuButtonBarButton14.Picture = CType(resources.GetObject("SuButtonBarButton14.Picture"), System.Drawing.Image)
        SuButtonBarButton14.SeparatorAfter = True
        SuButtonBarButton14.Text = "Grava Parcial"
        sbbAbas_009.Buttons.Add(SuButtonBarButton14)
        sbbAbas_009.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        sbbAbas_009.KeyPreview = True
        sbbAbas_009.Location = New System.Drawing.Point(4, 3)
        sbbAbas_009.Name = "sbbAbas_009"
        sbbAbas_009.Size = New System.Drawing.Size(994, 34)
        sbbAbas_009.TabIndex = 113
        '
        'trgLicitantes
        '
        trgLicitantes.AutoRedraw = True
        trgLicitantes.Editable = True
        trgLicitantes.ExitMode = SUControls.SUGridSelectionExitMode.ExitIfNullOrContextHelp
        trgLicitantes.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgLicitantes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgLicitantes.InsertEmptyRowOnEnter = True
        trgLicitantes.KeyPreview = True
        SuGridColumn31.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn31.Header = "Tipo de Documento"
        SuGridColumn31.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn31.Length = 0
        SuGridColumn31.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn31.VListStyle = 0
        SuGridColumn31.Width = 20
        SuGridColumn31.ZeroIsValid = False
        SuGridColumn32.Alignment = SUControls.SUGridAlignment.RightJustify
        SuGridColumn32.Header = "Número do Documento"
        SuGridColumn32.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SuGridColumn32.Mask = "&&&&&"
        SuGridColumn32.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn32.VListStyle = 0
        SuGridColumn32.Width = 22
        SuGridColumn32.ZeroIsValid = False
        SuGridColumn33.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn33.Header = "Razão Social"
        SuGridColumn33.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn33.Mask = "&&&&&"
        SuGridColumn33.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn33.VListStyle = 0
        SuGridColumn33.Width = 45
        SuGridColumn33.ZeroIsValid = False
        SuGridColumn34.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn34.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn34.Editable = True
        SuGridColumn34.Header = "Condição de Participação"
        SuGridColumn34.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn34.Length = 0
        SuGridColumn34.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem19.Data = "0"
        SuGridVListItem19.Text = ""
        SuGridVListItem20.Data = "1"
        SuGridVListItem20.Text = "Convidado e não participante"
        SuGridVListItem21.Data = "2"
        SuGridVListItem21.Text = "Convidado e participante"
        SuGridVListItem22.Data = "3"
        SuGridVListItem22.Text = "Não convidado e participante"
        SuGridColumn34.VList.Add(SuGridVListItem19)
        SuGridColumn34.VList.Add(SuGridVListItem20)
        SuGridColumn34.VList.Add(SuGridVListItem21)
        SuGridColumn34.VList.Add(SuGridVListItem22)
        SuGridColumn34.VListDefault = 1
        SuGridColumn34.VListStyle = 17
        SuGridColumn34.VListTranslate = True
        SuGridColumn34.VListType = SUControls.SUGridVListType.Optional
        SuGridColumn34.Width = 30
        SuGridColumn34.ZeroIsValid = False
        SuGridColumn35.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn35.Header = "Situação"
        SuGridColumn35.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn35.Mask = "&&&&&"
        SuGridColumn35.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn35.Visible = False
        SuGridColumn35.VListStyle = 0
        SuGridColumn35.ZeroIsValid = False
        SuGridColumn36.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn36.Header = "Pendência de Informação para a AUDESP"
        SuGridColumn36.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn36.Mask = "&&&&&"
        SuGridColumn36.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn36.VListStyle = 0
        SuGridColumn36.Width = 40
        SuGridColumn36.ZeroIsValid = False
        SuGridLayout8.Columns.Add(SuGridColumn31)
        SuGridLayout8.Columns.Add(SuGridColumn32)
        SuGridLayout8.Columns.Add(SuGridColumn33)
        SuGridLayout8.Columns.Add(SuGridColumn34)
        SuGridLayout8.Columns.Add(SuGridColumn35)
        SuGridLayout8.Columns.Add(SuGridColumn36)
        trgLicitantes.Layouts.Add(SuGridLayout8)
        trgLicitantes.Location = New System.Drawing.Point(19, 43)
        trgLicitantes.Name = "trgLicitantes"
        trgLicitantes.Size = New System.Drawing.Size(973, 214)
        trgLicitantes.TabIndex = 114
        trgLicitantes.UserLayout = False
        '
        'mskdsMotivo
        '
        mskdsMotivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskdsMotivo.Location = New System.Drawing.Point(19, 279)
        mskdsMotivo.MaxLength = 250
        mskdsMotivo.Name = "mskdsMotivo"
        mskdsMotivo.Size = New System.Drawing.Size(973, 20)
        mskdsMotivo.TabIndex = 116
        '
        'tabPrincipal_TabPage1
        '
        tabPrincipal_TabPage1.BackColor = System.Drawing.SystemColors.Control
        tabPrincipal_TabPage1.Controls.Add(tab2)
        tabPrincipal_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tabPrincipal_TabPage1.Location = New System.Drawing.Point(4, 22)
        tabPrincipal_TabPage1.Name = "tabPrincipal_TabPage1"
        tabPrincipal_TabPage1.Size = New System.Drawing.Size(1013, 471)
        tabPrincipal_TabPage1.TabIndex = 1
        tabPrincipal_TabPage1.Text = "Pág. 2"
        '
        'tab2
        '
        tab2.Controls.Add(tab2_TabPage0)
        tab2.Controls.Add(tab2_TabPage1)
        tab2.Controls.Add(tab2_TabPage2)
        tab2.Controls.Add(tab2_TabPage3)
        tab2.Controls.Add(tab2_TabPage4)
        tab2.Controls.Add(tab2_TabPage5)
        tab2.Controls.Add(tab2_TabPage6)
        tab2.Controls.Add(tab2_TabPage7)
        tab2.Controls.Add(tab2_TabPage8)
        tab2.Controls.Add(tab2_TabPage9)
        tab2.Controls.Add(tab2_TabPage10)
        tab2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab2.ItemSize = New System.Drawing.Size(62, 0)
        tab2.Location = New System.Drawing.Point(3, 5)
        tab2.Name = "tab2"
        tab2.SelectedIndex = 0
        tab2.ShowToolTips = True
        tab2.Size = New System.Drawing.Size(1009, 463)
        tab2.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        tab2.Tab = CType(0, Short)
        tab2.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        tab2.TabIndex = 118
        tab2.TabMaxWidth = 0!
        tab2.TabStop = False
        '
        'tab2_TabPage0
        '
        tab2_TabPage0.BackColor = System.Drawing.SystemColors.Control
        tab2_TabPage0.Controls.Add(SuTabAssist10)
        tab2_TabPage0.Controls.Add(lblAtestadoDesempenhoAnterior)
        tab2_TabPage0.Controls.Add(sbbAbas_010)
        tab2_TabPage0.Controls.Add(trgAtestadoDesempenho)
        tab2_TabPage0.Controls.Add(cboAtestadoDesempenhoAnterior)
        tab2_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab2_TabPage0.Location = New System.Drawing.Point(4, 22)
        tab2_TabPage0.Name = "tab2_TabPage0"
        tab2_TabPage0.Size = New System.Drawing.Size(1001, 437)
        tab2_TabPage0.TabIndex = 0
        tab2_TabPage0.Text = "Atestados de desempenho"
        '
        'SuTabAssist10
        '
        SuTabAssist10.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist10.Location = New System.Drawing.Point(333, 340)
        SuTabAssist10.Name = "SuTabAssist10"
        SuTabAssist10.Size = New System.Drawing.Size(40, 13)
        SuTabAssist10.TabIndex = 123
        SuTabAssist10.TabObject = "tab2"
        SuTabAssist10.TabPage = CType(0, Short)
        '
        'lblAtestadoDesempenhoAnterior
        '
        lblAtestadoDesempenhoAnterior.AutoSize = True
        lblAtestadoDesempenhoAnterior.BackColor = System.Drawing.SystemColors.Control
        lblAtestadoDesempenhoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblAtestadoDesempenhoAnterior.ForeColor = System.Drawing.SystemColors.ControlText
        lblAtestadoDesempenhoAnterior.Location = New System.Drawing.Point(16, 43)
        lblAtestadoDesempenhoAnterior.Name = "lblAtestadoDesempenhoAnterior"
        lblAtestadoDesempenhoAnterior.Size = New System.Drawing.Size(251, 13)
        lblAtestadoDesempenhoAnterior.TabIndex = 120
        lblAtestadoDesempenhoAnterior.Text = "Há exigência de atestado de desempenho anterior?"
        lblAtestadoDesempenhoAnterior.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbAbas_010
        '
        sbbAbas_010.AutoSize = True
        sbbAbas_010.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton15.AccessKey = "P"
        SuButtonBarButton15.Picture = CType(resources.GetObject("SuButtonBarButton15.Picture"), System.Drawing.Image)
        SuButtonBarButton15.Text = "Grava Parcial"
        SuButtonBarButton16.AccessKey = "T"
        SuButtonBarButton16.Picture = CType(resources.GetObject("SuButtonBarButton16.Picture"), System.Drawing.Image)
        SuButtonBarButton16.Text = "Preencher Todos"
        sbbAbas_010.Buttons.Add(SuButtonBarButton15)
        sbbAbas_010.Buttons.Add(SuButtonBarButton16)
        sbbAbas_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        sbbAbas_010.KeyPreview = True
        sbbAbas_010.Location = New System.Drawing.Point(4, 3)
        sbbAbas_010.Name = "sbbAbas_010"
        sbbAbas_010.Size = New System.Drawing.Size(994, 34)
        sbbAbas_010.TabIndex = 119
        '
        'trgAtestadoDesempenho
        '
        trgAtestadoDesempenho.AutoRedraw = True
        trgAtestadoDesempenho.Editable = True
        trgAtestadoDesempenho.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgAtestadoDesempenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgAtestadoDesempenho.InsertEmptyRowOnEnter = True
        trgAtestadoDesempenho.KeyPreview = True
        SuGridColumn37.Alignment = SUControls.SUGridAlignment.RightJustify
        SuGridColumn37.Editable = True
        SuGridColumn37.Header = "Lote"
        SuGridColumn37.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SuGridColumn37.HelpButton = True
        SuGridColumn37.LeaveIfEmpty = True
        SuGridColumn37.Length = 0
        SuGridColumn37.Mask = "&&&&"
        SuGridColumn37.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn37.VListStyle = 0
        SuGridColumn37.Width = 7
        SuGridColumn37.ZeroIsValid = False
        SuGridColumn38.Alignment = SUControls.SUGridAlignment.RightJustify
        SuGridColumn38.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn38.Editable = True
        SuGridColumn38.Header = "Item"
        SuGridColumn38.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SuGridColumn38.HelpButton = True
        SuGridColumn38.Length = 0
        SuGridColumn38.Mask = "####"
        SuGridColumn38.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn38.ToolTipType = SUControls.SUGridToolTipType.Caption
        SuGridColumn38.VListStyle = 0
        SuGridColumn38.Width = 7
        SuGridColumn38.ZeroIsValid = False
        SuGridColumn39.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn39.Editable = True
        SuGridColumn39.Header = "Item do Edital"
        SuGridColumn39.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn39.Length = 20
        SuGridColumn39.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn39.VListStyle = 0
        SuGridColumn39.Width = 25
        SuGridColumn39.ZeroIsValid = False
        SuGridColumn40.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn40.Editable = True
        SuGridColumn40.Header = "Descrição"
        SuGridColumn40.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn40.Length = 100
        SuGridColumn40.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn40.VListStyle = 0
        SuGridColumn40.Width = 60
        SuGridColumn40.ZeroIsValid = False
        SuGridColumn41.Alignment = SUControls.SUGridAlignment.RightJustify
        SuGridColumn41.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn41.Editable = True
        SuGridColumn41.Header = "Percentual do Objeto Licitado"
        SuGridColumn41.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SuGridColumn41.Length = 0
        SuGridColumn41.Mask = "##0.00"
        SuGridColumn41.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn41.VListStyle = 0
        SuGridColumn41.Width = 29
        SuGridColumn41.ZeroIsValid = False
        SuGridColumn42.Alignment = SUControls.SUGridAlignment.RightJustify
        SuGridColumn42.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn42.Editable = True
        SuGridColumn42.Header = "Quantidade do Item"
        SuGridColumn42.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SuGridColumn42.Length = 0
        SuGridColumn42.Mask = "############0.00"
        SuGridColumn42.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn42.VListStyle = 0
        SuGridColumn42.Width = 18
        SuGridColumn42.ZeroIsValid = False
        SuGridLayout9.Columns.Add(SuGridColumn37)
        SuGridLayout9.Columns.Add(SuGridColumn38)
        SuGridLayout9.Columns.Add(SuGridColumn39)
        SuGridLayout9.Columns.Add(SuGridColumn40)
        SuGridLayout9.Columns.Add(SuGridColumn41)
        SuGridLayout9.Columns.Add(SuGridColumn42)
        trgAtestadoDesempenho.Layouts.Add(SuGridLayout9)
        trgAtestadoDesempenho.Location = New System.Drawing.Point(19, 66)
        trgAtestadoDesempenho.Name = "trgAtestadoDesempenho"
        trgAtestadoDesempenho.RemoveEmptyRowOnExit = True
        trgAtestadoDesempenho.Size = New System.Drawing.Size(977, 268)
        trgAtestadoDesempenho.TabIndex = 122
        trgAtestadoDesempenho.UserLayout = False
        '
        'cboAtestadoDesempenhoAnterior
        '
        cboAtestadoDesempenhoAnterior.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboAtestadoDesempenhoAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cboAtestadoDesempenhoAnterior.ItemDataValues = "Sim\r0\rNão\r0"
        cboAtestadoDesempenhoAnterior.Location = New System.Drawing.Point(268, 39)
        cboAtestadoDesempenhoAnterior.Name = "cboAtestadoDesempenhoAnterior"
        cboAtestadoDesempenhoAnterior.Size = New System.Drawing.Size(49, 21)
        cboAtestadoDesempenhoAnterior.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cboAtestadoDesempenhoAnterior.TabIndex = 121
        '
        'tab2_TabPage1
        '
        tab2_TabPage1.BackColor = System.Drawing.SystemColors.Control
        tab2_TabPage1.Controls.Add(sspIndiceEconomico)
        tab2_TabPage1.Controls.Add(SuTabAssist11)
        tab2_TabPage1.Controls.Add(lblIndicesEconomicosMinimos)
        tab2_TabPage1.Controls.Add(Label1)
        tab2_TabPage1.Controls.Add(sbbAbas_011)
        tab2_TabPage1.Controls.Add(trgIndicesEconomicos)
        tab2_TabPage1.Controls.Add(cboIndicesEconomicosMinimos)
        tab2_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab2_TabPage1.Location = New System.Drawing.Point(4, 22)
        tab2_TabPage1.Name = "tab2_TabPage1"
        tab2_TabPage1.Size = New System.Drawing.Size(1001, 437)
        tab2_TabPage1.TabIndex = 1
        tab2_TabPage1.Text = "Índices Econômicos"
        '
        'sspIndiceEconomico
        '
        sspIndiceEconomico.BackColor = System.Drawing.SystemColors.WindowFrame
        sspIndiceEconomico.Location = New System.Drawing.Point(18, 340)
        sspIndiceEconomico.Name = "sspIndiceEconomico"
        sspIndiceEconomico.Size = New System.Drawing.Size(22, 13)
        sspIndiceEconomico.TabIndex = 228
        '
        'SuTabAssist11
        '
        SuTabAssist11.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist11.Location = New System.Drawing.Point(386, 340)
        SuTabAssist11.Name = "SuTabAssist11"
        SuTabAssist11.Size = New System.Drawing.Size(40, 13)
        SuTabAssist11.TabIndex = 227
        SuTabAssist11.TabObject = "tab2"
        SuTabAssist11.TabPage = CType(1, Short)
        '
        'lblIndicesEconomicosMinimos
        '
        lblIndicesEconomicosMinimos.AutoSize = True
        lblIndicesEconomicosMinimos.BackColor = System.Drawing.SystemColors.Control
        lblIndicesEconomicosMinimos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblIndicesEconomicosMinimos.ForeColor = System.Drawing.SystemColors.ControlText
        lblIndicesEconomicosMinimos.Location = New System.Drawing.Point(18, 45)
        lblIndicesEconomicosMinimos.Name = "lblIndicesEconomicosMinimos"
        lblIndicesEconomicosMinimos.Size = New System.Drawing.Size(230, 13)
        lblIndicesEconomicosMinimos.TabIndex = 125
        lblIndicesEconomicosMinimos.Text = "Há exigência de índices econômicos mínimos?"
        lblIndicesEconomicosMinimos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Label1.BackColor = System.Drawing.SystemColors.Control
        Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Label1.Location = New System.Drawing.Point(42, 340)
        Label1.Name = "Label1"
        Label1.Size = New System.Drawing.Size(103, 13)
        Label1.TabIndex = 226
        Label1.Text = "Campo não editável"
        '
        'sbbAbas_011
        '
        sbbAbas_011.AutoSize = True
        sbbAbas_011.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton17.AccessKey = "P"
        SuButtonBarButton17.Picture = CType(resources.GetObject("SuButtonBarButton17.Picture"), System.Drawing.Image)
        SuButtonBarButton17.SeparatorAfter = True
        SuButtonBarButton17.Text = "Grava Parcial"
        sbbAbas_011.Buttons.Add(SuButtonBarButton17)
        sbbAbas_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        sbbAbas_011.KeyPreview = True
        sbbAbas_011.Location = New System.Drawing.Point(4, 3)
        sbbAbas_011.Name = "sbbAbas_011"
        sbbAbas_011.Size = New System.Drawing.Size(994, 34)
        sbbAbas_011.TabIndex = 124
        '
        'trgIndicesEconomicos
        '
        trgIndicesEconomicos.AutoRedraw = True
        trgIndicesEconomicos.Editable = True
        trgIndicesEconomicos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        trgIndicesEconomicos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        trgIndicesEconomicos.InsertEmptyRowOnEnter = True
        trgIndicesEconomicos.KeyPreview = True
        SuGridColumn43.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn43.Editable = True
        SuGridColumn43.Header = "Item do Edital"
        SuGridColumn43.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn43.LeaveIfEmpty = True
        SuGridColumn43.Length = 20
        SuGridColumn43.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn43.VListStyle = 0
        SuGridColumn43.Width = 20
        SuGridColumn43.ZeroIsValid = False
        SuGridColumn44.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn44.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn44.Editable = True
        SuGridColumn44.Header = "Índice"
        SuGridColumn44.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn44.Length = 0
        SuGridColumn44.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridVListItem23.Data = "0"
        SuGridVListItem23.Text = ""
        SuGridVListItem24.Data = "1"
        SuGridVListItem24.Text = "Liquidez Imediata"
        SuGridVListItem25.Data = "2"
        SuGridVListItem25.Text = "Liquidez Corrente"
        SuGridVListItem26.Data = "3"
        SuGridVListItem26.Text = "Liquidez Seca"
        SuGridVListItem27.Data = "4"
        SuGridVListItem27.Text = "Liquidez Geral"
        SuGridVListItem28.Data = "5"
        SuGridVListItem28.Text = "Endividamento a Curto Prazo"
        SuGridVListItem29.Data = "6"
        SuGridVListItem29.Text = "Endividamento Total"
        SuGridVListItem30.Data = "7"
        SuGridVListItem30.Text = "Capital Social Minimo"
        SuGridVListItem31.Data = "8"
        SuGridVListItem31.Text = "Outro"
        SuGridColumn44.VList.Add(SuGridVListItem23)
        SuGridColumn44.VList.Add(SuGridVListItem24)
        SuGridColumn44.VList.Add(SuGridVListItem25)
        SuGridColumn44.VList.Add(SuGridVListItem26)
        SuGridColumn44.VList.Add(SuGridVListItem27)
        SuGridColumn44.VList.Add(SuGridVListItem28)
        SuGridColumn44.VList.Add(SuGridVListItem29)
        SuGridColumn44.VList.Add(SuGridVListItem30)
        SuGridColumn44.VList.Add(SuGridVListItem31)
        SuGridColumn44.VListDefault = 1
        SuGridColumn44.VListStyle = 17
        SuGridColumn44.VListTranslate = True
        SuGridColumn44.VListType = SUControls.SUGridVListType.Optional
        SuGridColumn44.Width = 30
        SuGridColumn44.ZeroIsValid = False
        SuGridColumn45.Alignment = SUControls.SUGridAlignment.RightJustify
        SuGridColumn45.DataType = SUControls.SUGridColumnDataType.Number
        SuGridColumn45.Editable = True
        SuGridColumn45.Header = "Valor"
        SuGridColumn45.HeaderAlign = SUControls.SUGridAlignment.RightJustify
        SuGridColumn45.Length = 0
        SuGridColumn45.Mask = "#####0.00"
        SuGridColumn45.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn45.VListStyle = 0
        SuGridColumn45.ZeroIsValid = False
        SuGridColumn46.Alignment = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn46.Editable = True
        SuGridColumn46.FetchAttributes = True
        SuGridColumn46.Header = "Descrição Índice Outro"
        SuGridColumn46.HeaderAlign = SUControls.SUGridAlignment.LeftJustify
        SuGridColumn46.Length = 200
        SuGridColumn46.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn46.VListStyle = 0
        SuGridColumn46.Width = 200
        SuGridColumn46.ZeroIsValid = False
        SuGridLayout10.Columns.Add(SuGridColumn43)
        SuGridLayout10.Columns.Add(SuGridColumn44)
        SuGridLayout10.Columns.Add(SuGridColumn45)
        SuGridLayout10.Columns.Add(SuGridColumn46)
        trgIndicesEconomicos.Layouts.Add(SuGridLayout10)
        trgIndicesEconomicos.Location = New System.Drawing.Point(18, 66)
        trgIndicesEconomicos.Name = "trgIndicesEconomicos"
        trgIndicesEconomicos.RemoveEmptyRowOnExit = True
        trgIndicesEconomicos.Size = New System.Drawing.Size(973, 268)
        trgIndicesEconomicos.TabIndex = 127
        trgIndicesEconomicos.UserLayout = False
        '
        'cboIndicesEconomicosMinimos
        '
        cboIndicesEconomicosMinimos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboIndicesEconomicosMinimos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cboIndicesEconomicosMinimos.ItemDataValues = "Sim\r0\rNão\r0"
        cboIndicesEconomicosMinimos.Location = New System.Drawing.Point(249, 41)
        cboIndicesEconomicosMinimos.Name = "cboIndicesEconomicosMinimos"
        cboIndicesEconomicosMinimos.Size = New System.Drawing.Size(49, 21)
        cboIndicesEconomicosMinimos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cboIndicesEconomicosMinimos.TabIndex = 126
        '
        'tab2_TabPage2
        '
        tab2_TabPage2.BackColor = System.Drawing.SystemColors.Control
        tab2_TabPage2.Controls.Add(SuTabAssist12)
        tab2_TabPage2.Controls.Add(lblExigenciaVisitaTecnica)
        tab2_TabPage2.Controls.Add(lblApresentacaoCurriculosVisitaTecnica)
        tab2_TabPage2.Controls.Add(lblVistoCreaSPVisitaTecnica)
        tab2_TabPage2.Controls.Add(lblItemVisitaTecnica)
        tab2_TabPage2.Controls.Add(sbbAbas_012)
        tab2_TabPage2.Controls.Add(mskPrazoDiasVisitaTecnica)
        tab2_TabPage2.Controls.Add(mskItemVisitaTecnica)
        tab2_TabPage2.Controls.Add(cboExigenciaVisitaTecnica)
        tab2_TabPage2.Controls.Add(cboApresentacaoCurriculosVisitaTecnica)
        tab2_TabPage2.Controls.Add(cboVistoCreaSPVisitaTecnica)
        tab2_TabPage2.Controls.Add(mskQntEmpresasRealizaramVisitaTec)
        tab2_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab2_TabPage2.Location = New System.Drawing.Point(4, 22)
        tab2_TabPage2.Name = "tab2_TabPage2"
        tab2_TabPage2.Size = New System.Drawing.Size(1001, 437)
        tab2_TabPage2.TabIndex = 2
        tab2_TabPage2.Text = "Visita Técnica"
        '
        'SuTabAssist12
        '
        SuTabAssist12.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist12.Location = New System.Drawing.Point(461, 309)
        SuTabAssist12.Name = "SuTabAssist12"
        SuTabAssist12.Size = New System.Drawing.Size(40, 13)
        SuTabAssist12.TabIndex = 231
        SuTabAssist12.TabObject = "tab2"
        SuTabAssist12.TabPage = CType(2, Short)
        '
        'lblExigenciaVisitaTecnica
        '
        lblExigenciaVisitaTecnica.AutoSize = True
        lblExigenciaVisitaTecnica.BackColor = System.Drawing.SystemColors.Control
        lblExigenciaVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblExigenciaVisitaTecnica.ForeColor = System.Drawing.SystemColors.ControlText
        lblExigenciaVisitaTecnica.Location = New System.Drawing.Point(127, 76)
        lblExigenciaVisitaTecnica.Name = "lblExigenciaVisitaTecnica"
        lblExigenciaVisitaTecnica.Size = New System.Drawing.Size(155, 13)
        lblExigenciaVisitaTecnica.TabIndex = 130
        lblExigenciaVisitaTecnica.Text = "Há exigência de visita técnica?"
        lblExigenciaVisitaTecnica.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApresentacaoCurriculosVisitaTecnica
        '
        lblApresentacaoCurriculosVisitaTecnica.AutoSize = True
        lblApresentacaoCurriculosVisitaTecnica.BackColor = System.Drawing.SystemColors.Control
        lblApresentacaoCurriculosVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblApresentacaoCurriculosVisitaTecnica.ForeColor = System.Drawing.SystemColors.ControlText
        lblApresentacaoCurriculosVisitaTecnica.Location = New System.Drawing.Point(16, 200)
        lblApresentacaoCurriculosVisitaTecnica.Name = "lblApresentacaoCurriculosVisitaTecnica"
        lblApresentacaoCurriculosVisitaTecnica.Size = New System.Drawing.Size(435, 13)
        lblApresentacaoCurriculosVisitaTecnica.TabIndex = 136
        lblApresentacaoCurriculosVisitaTecnica.Text = "Há exigência de apresentação de currículo dos profissionais indicados para visita " &
    "técnica?"
        lblApresentacaoCurriculosVisitaTecnica.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVistoCreaSPVisitaTecnica
        '
        lblVistoCreaSPVisitaTecnica.AutoSize = True
        lblVistoCreaSPVisitaTecnica.BackColor = System.Drawing.SystemColors.Control
        lblVistoCreaSPVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblVistoCreaSPVisitaTecnica.ForeColor = System.Drawing.SystemColors.ControlText
        lblVistoCreaSPVisitaTecnica.Location = New System.Drawing.Point(61, 232)
        lblVistoCreaSPVisitaTecnica.Name = "lblVistoCreaSPVisitaTecnica"
        lblVistoCreaSPVisitaTecnica.Size = New System.Drawing.Size(390, 13)
        lblVistoCreaSPVisitaTecnica.TabIndex = 138
        lblVistoCreaSPVisitaTecnica.Text = "Há exigência de visto do CREA/SP para empresas sediadas em outros estados? "
        lblVistoCreaSPVisitaTecnica.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblItemVisitaTecnica
        '
        lblItemVisitaTecnica.BackColor = System.Drawing.SystemColors.Control
        lblItemVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblItemVisitaTecnica.ForeColor = System.Drawing.SystemColors.ControlText
        lblItemVisitaTecnica.Location = New System.Drawing.Point(337, 140)
        lblItemVisitaTecnica.Name = "lblItemVisitaTecnica"
        lblItemVisitaTecnica.Size = New System.Drawing.Size(386, 13)
        lblItemVisitaTecnica.TabIndex = 230
        lblItemVisitaTecnica.Text = "(O TCE/SP, momentaneamente, permite apenas números inteiros neste campo)"
        '
        'sbbAbas_012
        '
        sbbAbas_012.AutoSize = True
        sbbAbas_012.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton18.AccessKey = "P"
        SuButtonBarButton18.Picture = CType(resources.GetObject("SuButtonBarButton18.Picture"), System.Drawing.Image)
        SuButtonBarButton18.SeparatorAfter = True
        SuButtonBarButton18.Text = "Grava Parcial"
        sbbAbas_012.Buttons.Add(SuButtonBarButton18)
        sbbAbas_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        sbbAbas_012.KeyPreview = True
        sbbAbas_012.Location = New System.Drawing.Point(4, 3)
        sbbAbas_012.Name = "sbbAbas_012"
        sbbAbas_012.Size = New System.Drawing.Size(994, 34)
        sbbAbas_012.TabIndex = 129
        '
        'mskPrazoDiasVisitaTecnica
        '
        mskPrazoDiasVisitaTecnica.Alignment = SUControls.SUMaskAlignment.Right
        mskPrazoDiasVisitaTecnica.Caption = "Prazo em dias para visita técnica:"
        mskPrazoDiasVisitaTecnica.ConsiderNullAsZero = False
        mskPrazoDiasVisitaTecnica.DataType = SUControls.SUMaskDataType.Number
        mskPrazoDiasVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskPrazoDiasVisitaTecnica.KeyPreview = True
        mskPrazoDiasVisitaTecnica.Location = New System.Drawing.Point(120, 162)
        mskPrazoDiasVisitaTecnica.Mask = "#####"
        mskPrazoDiasVisitaTecnica.Name = "mskPrazoDiasVisitaTecnica"
        mskPrazoDiasVisitaTecnica.Size = New System.Drawing.Size(213, 20)
        mskPrazoDiasVisitaTecnica.TabIndex = 135
        '
        'mskItemVisitaTecnica
        '
        mskItemVisitaTecnica.Caption = "Item do Edital:"
        mskItemVisitaTecnica.ConsiderNullAsZero = False
        mskItemVisitaTecnica.DataType = SUControls.SUMaskDataType.Number
        mskItemVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskItemVisitaTecnica.KeyPreview = True
        mskItemVisitaTecnica.Location = New System.Drawing.Point(212, 136)
        mskItemVisitaTecnica.Mask = "#####"
        mskItemVisitaTecnica.Name = "mskItemVisitaTecnica"
        mskItemVisitaTecnica.Size = New System.Drawing.Size(122, 20)
        mskItemVisitaTecnica.TabIndex = 134
        '
        'cboExigenciaVisitaTecnica
        '
        cboExigenciaVisitaTecnica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboExigenciaVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cboExigenciaVisitaTecnica.ItemDataValues = "Sim\r0\rNão\r0"
        cboExigenciaVisitaTecnica.Location = New System.Drawing.Point(288, 72)
        cboExigenciaVisitaTecnica.Name = "cboExigenciaVisitaTecnica"
        cboExigenciaVisitaTecnica.Size = New System.Drawing.Size(49, 21)
        cboExigenciaVisitaTecnica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cboExigenciaVisitaTecnica.TabIndex = 131
        '
        'cboApresentacaoCurriculosVisitaTecnica
        '
        cboApresentacaoCurriculosVisitaTecnica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboApresentacaoCurriculosVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cboApresentacaoCurriculosVisitaTecnica.ItemDataValues = "Sim\r0\rNão\r0"
        cboApresentacaoCurriculosVisitaTecnica.Location = New System.Drawing.Point(452, 196)
        cboApresentacaoCurriculosVisitaTecnica.Name = "cboApresentacaoCurriculosVisitaTecnica"
        cboApresentacaoCurriculosVisitaTecnica.Size = New System.Drawing.Size(49, 21)
        cboApresentacaoCurriculosVisitaTecnica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cboApresentacaoCurriculosVisitaTecnica.TabIndex = 137
        '
        'cboVistoCreaSPVisitaTecnica
        '
        cboVistoCreaSPVisitaTecnica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboVistoCreaSPVisitaTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cboVistoCreaSPVisitaTecnica.ItemDataValues = "Sim\r0\rNão\r0"
        cboVistoCreaSPVisitaTecnica.Location = New System.Drawing.Point(452, 228)
        cboVistoCreaSPVisitaTecnica.Name = "cboVistoCreaSPVisitaTecnica"
        cboVistoCreaSPVisitaTecnica.Size = New System.Drawing.Size(49, 21)
        cboVistoCreaSPVisitaTecnica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cboVistoCreaSPVisitaTecnica.TabIndex = 139
        '
        'mskQntEmpresasRealizaramVisitaTec
        '
        mskQntEmpresasRealizaramVisitaTec.Alignment = SUControls.SUMaskAlignment.Right
        mskQntEmpresasRealizaramVisitaTec.Caption = "Quantidade de Empresas que Realizaram Visita Técnica:"
        mskQntEmpresasRealizaramVisitaTec.ConsiderNullAsZero = False
        mskQntEmpresasRealizaramVisitaTec.DataType = SUControls.SUMaskDataType.Number
        mskQntEmpresasRealizaramVisitaTec.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskQntEmpresasRealizaramVisitaTec.KeyPreview = True
        mskQntEmpresasRealizaramVisitaTec.Location = New System.Drawing.Point(12, 107)
        mskQntEmpresasRealizaramVisitaTec.Mask = "#####"
        mskQntEmpresasRealizaramVisitaTec.Name = "mskQntEmpresasRealizaramVisitaTec"
        mskQntEmpresasRealizaramVisitaTec.Size = New System.Drawing.Size(321, 20)
        mskQntEmpresasRealizaramVisitaTec.TabIndex = 133
        '
        'tab2_TabPage3
        '
        tab2_TabPage3.BackColor = System.Drawing.SystemColors.Control
        tab2_TabPage3.Controls.Add(SuTabAssist13)
        tab2_TabPage3.Controls.Add(lblExigeAmostras)
        tab2_TabPage3.Controls.Add(sbbAbas_013)
        tab2_TabPage3.Controls.Add(mskItemEditalAmostras)
        tab2_TabPage3.Controls.Add(cboExigeAmostras)
        tab2_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab2_TabPage3.Location = New System.Drawing.Point(4, 22)
        tab2_TabPage3.Name = "tab2_TabPage3"
        tab2_TabPage3.Size = New System.Drawing.Size(1001, 437)
        tab2_TabPage3.TabIndex = 3
        tab2_TabPage3.Text = "Amostras"
        '
        'SuTabAssist13
        '
        SuTabAssist13.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist13.Location = New System.Drawing.Point(328, 289)
        SuTabAssist13.Name = "SuTabAssist13"
        SuTabAssist13.Size = New System.Drawing.Size(40, 13)
        SuTabAssist13.TabIndex = 146
        SuTabAssist13.TabObject = "tab2"
        SuTabAssist13.TabPage = CType(3, Short)
        '
        'lblExigeAmostras
        '
        lblExigeAmostras.AutoSize = True
        lblExigeAmostras.BackColor = System.Drawing.SystemColors.Control
        lblExigeAmostras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblExigeAmostras.ForeColor = System.Drawing.SystemColors.ControlText
        lblExigeAmostras.Location = New System.Drawing.Point(14, 76)
        lblExigeAmostras.Name = "lblExigeAmostras"
        lblExigeAmostras.Size = New System.Drawing.Size(136, 13)
        lblExigeAmostras.TabIndex = 142
        lblExigeAmostras.Text = "Há exigência de Amostras?"
        lblExigeAmostras.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbAbas_013
        '
        sbbAbas_013.AutoSize = True
        sbbAbas_013.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton19.AccessKey = "P"
        SuButtonBarButton19.Picture = CType(resources.GetObject("SuButtonBarButton19.Picture"), System.Drawing.Image)
        SuButtonBarButton19.SeparatorAfter = True
        SuButtonBarButton19.Text = "Grava Parcial"
        sbbAbas_013.Buttons.Add(SuButtonBarButton19)
        sbbAbas_013.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        sbbAbas_013.KeyPreview = True
        sbbAbas_013.Location = New System.Drawing.Point(4, 3)
        sbbAbas_013.Name = "sbbAbas_013"
        sbbAbas_013.Size = New System.Drawing.Size(994, 34)
        sbbAbas_013.TabIndex = 141
        '
        'mskItemEditalAmostras
        '
        mskItemEditalAmostras.Caption = "Item do Edital:"
        mskItemEditalAmostras.ConsiderNullAsZero = False
        mskItemEditalAmostras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        mskItemEditalAmostras.KeyPreview = True
        mskItemEditalAmostras.Location = New System.Drawing.Point(74, 98)
        mskItemEditalAmostras.MaxLength = 50
        mskItemEditalAmostras.Name = "mskItemEditalAmostras"
        mskItemEditalAmostras.Size = New System.Drawing.Size(521, 20)
        mskItemEditalAmostras.TabIndex = 144
        '
        'cboExigeAmostras
        '
        cboExigeAmostras.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        cboExigeAmostras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cboExigeAmostras.ItemDataValues = "Sim\r0\rNão\r0"
        cboExigeAmostras.Location = New System.Drawing.Point(151, 72)
        cboExigeAmostras.Name = "cboExigeAmostras"
        cboExigeAmostras.Size = New System.Drawing.Size(49, 21)
        cboExigeAmostras.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        cboExigeAmostras.TabIndex = 143
        '
        'tab2_TabPage4
        '
        tab2_TabPage4.BackColor = System.Drawing.SystemColors.Control
        tab2_TabPage4.Controls.Add(SuTabAssist14)
        tab2_TabPage4.Controls.Add(lblPreviaQuitacaoTributos)
        tab2_TabPage4.Controls.Add(lblFederaisTributos)
        tab2_TabPage4.Controls.Add(lblEstaduaisTributos)
        tab2_TabPage4.Controls.Add(lblMunicipaisTributos)
        tab2_TabPage4.Controls.Add(lblExigenciaPreviaRefereTributos)
        tab2_TabPage4.Controls.Add(sbbAbas_014)
        tab2_TabPage4.Controls.Add(cboPreviaQuitacaoTributos)
        tab2_TabPage4.Controls.Add(cboFederaisTributos)
        tab2_TabPage4.Controls.Add(cboEstaduaisTributos)
        tab2_TabPage4.Controls.Add(cboMunicipaisTributos)
        tab2_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        tab2_TabPage4.Location = New System.Drawing.Point(4, 22)
        tab2_TabPage4.Name = "tab2_TabPage4"
        tab2_TabPage4.Size = New System.Drawing.Size(1001, 437)
        tab2_TabPage4.TabIndex = 4
        tab2_TabPage4.Text = "Tributos"
        '
        'SuTabAssist14
        '
        SuTabAssist14.BackColor = System.Drawing.SystemColors.ControlDark
        SuTabAssist14.Location = New System.Drawing.Point(351, 300)
        SuTabAssist14.Name = "SuTabAssist14"
        SuTabAssist14.Size = New System.Drawing.Size(40, 13)
        SuTabAssist14.TabIndex = 156
        SuTabAssist14.TabObject = "tab2"
        SuTabAssist14.TabPage = CType(4, Short)
        '
        'lblPreviaQuitacaoTributos
        '
        lblPreviaQuitacaoTributos.AutoSize = True
        lblPreviaQuitacaoTributos.BackColor = System.Drawing.SystemColors.Control
        lblPreviaQuitacaoTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblPreviaQuitacaoTributos.ForeColor = System.Drawing.SystemColors.ControlText
        lblPreviaQuitacaoTributos.Location = New System.Drawing.Point(14, 76)
        lblPreviaQuitacaoTributos.Name = "lblPreviaQuitacaoTributos"
        lblPreviaQuitacaoTributos.Size = New System.Drawing.Size(290, 13)
        lblPreviaQuitacaoTributos.TabIndex = 147
        lblPreviaQuitacaoTributos.Text = "Há exigência de prévia quitação de tributos pelos licitantes?"
        lblPreviaQuitacaoTributos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFederaisTributos
        '
        lblFederaisTributos.AutoSize = True
        lblFederaisTributos.BackColor = System.Drawing.SystemColors.Control
        lblFederaisTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblFederaisTributos.ForeColor = System.Drawing.SystemColors.ControlText
        lblFederaisTributos.Location = New System.Drawing.Point(250, 120)
        lblFederaisTributos.Name = "lblFederaisTributos"
        lblFederaisTributos.Size = New System.Drawing.Size(53, 13)
        lblFederaisTributos.TabIndex = 150
        lblFederaisTributos.Text = "Federais?"
        lblFederaisTributos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblEstaduaisTributos
        '
        lblEstaduaisTributos.AutoSize = True
        lblEstaduaisTributos.BackColor = System.Drawing.SystemColors.Control
        lblEstaduaisTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        lblEstaduaisTributos.ForeColor = System.Drawing.SystemColors.ControlText
        lblEstaduaisTributos.Location = New System.Drawing.Point(244, 152)
        lblEstaduaisTributos.Name = "lblEstaduaisTributos"
        lblEstaduaisTributos.Size = New System.Drawing.Size(59, 13)
        lblEstaduaisTributos.TabIndex = 152
        lblEstaduaisTributos.Text = "Estaduais?"
        lblEstaduaisTributos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMunicipaisTributos
        '
        lblMunicipaisTributos.AutoSize = True
        lblMunicipaisTributos.BackColor = System.Drawing.SystemColors.Control
    End Sub

End Class
