Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'Descrição: Método obrigatório para suporte do Designer - não é possível 
    '           modificar o conteúdo do método com o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAudesp))
        Dim SuButtonBarButton6 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem5 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem6 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem7 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem8 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SuControls.SUGridColumn
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SuControls.SUGridColumn
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SuControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SuControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SuControls.SUGridColumn
        CType(Me.cboObjetoLicitacao, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboObjetoLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboObjetoLicitacao.Location = New System.Drawing.Point(188, 134)
        Me.cboObjetoLicitacao.Name = "cboObjetoLicitacao"
        Me.cboObjetoLicitacao.Size = New System.Drawing.Size(445, 21)
        Me.cboObjetoLicitacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboObjetoLicitacao.TabIndex = 24
        CType(Me.cboCD_CARACTERISTICA_OBJETO, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCD_CARACTERISTICA_OBJETO.Enabled = False
        Me.cboCD_CARACTERISTICA_OBJETO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCD_CARACTERISTICA_OBJETO.Location = New System.Drawing.Point(496, 97)
        Me.cboCD_CARACTERISTICA_OBJETO.Name = "cboCD_CARACTERISTICA_OBJETO"
        Me.cboCD_CARACTERISTICA_OBJETO.Size = New System.Drawing.Size(137, 21)
        Me.cboCD_CARACTERISTICA_OBJETO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCD_CARACTERISTICA_OBJETO.TabIndex = 22
        Me.cboCD_CARACTERISTICA_OBJETO.Visible = False
        Me.mskvlCotacao.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskvlCotacao.Caption = "Valor Total Estimado da Licitação:"
        Me.mskvlCotacao.ConsiderNullAsZero = False
        Me.mskvlCotacao.DataType = SUControls.SUMaskDataType.Decimal
        Me.mskvlCotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskvlCotacao.KeyPreview = True
        Me.mskvlCotacao.Location = New System.Drawing.Point(16, 102)
        Me.mskvlCotacao.Mask = "##########0,0000"
        Me.mskvlCotacao.Name = "mskvlCotacao"
        Me.mskvlCotacao.Size = New System.Drawing.Size(273, 20)
        Me.mskvlCotacao.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.mskvlCotacao, "Valor de Cotação")
        Me.lblObjetoLicitacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjetoLicitacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjetoLicitacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblObjetoLicitacao.Location = New System.Drawing.Point(80, 134)
        Me.lblObjetoLicitacao.Name = "lblObjetoLicitacao"
        Me.lblObjetoLicitacao.Size = New System.Drawing.Size(102, 17)
        Me.lblObjetoLicitacao.TabIndex = 23
        Me.lblObjetoLicitacao.Text = "Objeto da Licitação:"
        Me.lblCaracteristicaObjeto.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaracteristicaObjeto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaracteristicaObjeto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaracteristicaObjeto.Location = New System.Drawing.Point(416, 100)
        Me.lblCaracteristicaObjeto.Name = "lblCaracteristicaObjeto"
        Me.lblCaracteristicaObjeto.Size = New System.Drawing.Size(74, 17)
        Me.lblCaracteristicaObjeto.TabIndex = 21
        Me.lblCaracteristicaObjeto.Text = "A Licitação é:"
        Me.lblCaracteristicaObjeto.Visible = False
        Me.fraLC12306.BackColor = System.Drawing.SystemColors.Control
        Me.fraLC12306.Controls.Add(Me.cboinLC12306)
        Me.fraLC12306.Controls.Add(Me.lblLC12306)
        Me.fraLC12306.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLC12306.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLC12306.Location = New System.Drawing.Point(16, 392)
        Me.fraLC12306.Name = "fraLC12306"
        Me.fraLC12306.Size = New System.Drawing.Size(455, 45)
        Me.fraLC12306.TabIndex = 28
        Me.fraLC12306.TabStop = False
        Me.fraLC12306.Text = "Benefício da Lei Complementar 123/2006 - Micro EPP:"
        CType(Me.cboinLC12306, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboinLC12306.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboinLC12306.Location = New System.Drawing.Point(211, 16)
        Me.cboinLC12306.Name = "cboinLC12306"
        Me.cboinLC12306.Size = New System.Drawing.Size(213, 21)
        Me.cboinLC12306.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboinLC12306.TabIndex = 28
        Me.lblLC12306.BackColor = System.Drawing.SystemColors.Control
        Me.lblLC12306.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLC12306.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLC12306.Location = New System.Drawing.Point(13, 20)
        Me.lblLC12306.Name = "lblLC12306"
        Me.lblLC12306.Size = New System.Drawing.Size(192, 15)
        Me.lblLC12306.TabIndex = 27
        Me.lblLC12306.Text = "Será aplicado benefício da LC 123/06:"
        Me.sbbAbas_001.AutoSize = True
        Me.sbbAbas_001.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton6.AccessKey = "P"
        SuButtonBarButton6.Picture = CType(resources.GetObject("SuButtonBarButton6.Picture"), System.Drawing.Image)
        SuButtonBarButton6.SeparatorAfter = True
        SuButtonBarButton6.Text = "Grava Parcial"
        Me.sbbAbas_001.Buttons.Add(SuButtonBarButton6)
        Me.sbbAbas_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_001.KeyPreview = True
        Me.sbbAbas_001.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_001.Name = "sbbAbas_001"
        Me.sbbAbas_001.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_001.TabIndex = 0
        Me.tab1_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage1.Controls.Add(Me.SuTabAssist2)
        Me.tab1_TabPage1.Controls.Add(Me.lblFinalidadeEquipamento)
        Me.tab1_TabPage1.Controls.Add(Me.lblCompatibilidadeCompSis)
        Me.tab1_TabPage1.Controls.Add(Me.lblPedidoSubstituicaoEquipamentos)
        Me.tab1_TabPage1.Controls.Add(Me.lblPedidoNomesMarcas)
        Me.tab1_TabPage1.Controls.Add(Me.lblDescricaoTecnica)
        Me.tab1_TabPage1.Controls.Add(Me.lblSoftwarePropietario)
        Me.tab1_TabPage1.Controls.Add(Me.lblManuaisPortugues)
        Me.tab1_TabPage1.Controls.Add(Me.lblCertificadoAnatel)
        Me.tab1_TabPage1.Controls.Add(Me.sbbAbas_002)
        Me.tab1_TabPage1.Controls.Add(Me.cboFinalidadeEquipamento)
        Me.tab1_TabPage1.Controls.Add(Me.cboCompatibilidadeCompSis)
        Me.tab1_TabPage1.Controls.Add(Me.cboPedidoSubstituicaoEquipamentos)
        Me.tab1_TabPage1.Controls.Add(Me.cboPedidoNomesMarcas)
        Me.tab1_TabPage1.Controls.Add(Me.cboDescricaoTecnica)
        Me.tab1_TabPage1.Controls.Add(Me.cboSoftwarePropietario)
        Me.tab1_TabPage1.Controls.Add(Me.cboManuaisPortugues)
        Me.tab1_TabPage1.Controls.Add(Me.cboCertificadoAnatel)
        Me.tab1_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage1.Name = "tab1_TabPage1"
        Me.tab1_TabPage1.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage1.TabIndex = 1
        Me.tab1_TabPage1.Text = "Compras e Serviços TI"
        Me.SuTabAssist2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist2.Location = New System.Drawing.Point(481, 335)
        Me.SuTabAssist2.Name = "SuTabAssist2"
        Me.SuTabAssist2.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist2.TabIndex = 47
        Me.SuTabAssist2.TabObject = "tab1"
        Me.SuTabAssist2.TabPage = CType(1, Short)
        Me.lblFinalidadeEquipamento.AutoSize = True
        Me.lblFinalidadeEquipamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblFinalidadeEquipamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFinalidadeEquipamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFinalidadeEquipamento.Location = New System.Drawing.Point(219, 84)
        Me.lblFinalidadeEquipamento.Name = "lblFinalidadeEquipamento"
        Me.lblFinalidadeEquipamento.Size = New System.Drawing.Size(362, 13)
        Me.lblFinalidadeEquipamento.TabIndex = 31
        Me.lblFinalidadeEquipamento.Text = "No pedido de compra, consta a finalidade da aquisição dos equipamentos?"
        Me.lblFinalidadeEquipamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCompatibilidadeCompSis.AutoSize = True
        Me.lblCompatibilidadeCompSis.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompatibilidadeCompSis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompatibilidadeCompSis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompatibilidadeCompSis.Location = New System.Drawing.Point(12, 116)
        Me.lblCompatibilidadeCompSis.Name = "lblCompatibilidadeCompSis"
        Me.lblCompatibilidadeCompSis.Size = New System.Drawing.Size(569, 13)
        Me.lblCompatibilidadeCompSis.TabIndex = 33
        Me.lblCompatibilidadeCompSis.Text = "Consta no pedido a necessidade de compatibilidade com os demais computadores e si" & _
    "stemas (parque de TI) do órgão?"
        Me.lblCompatibilidadeCompSis.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPedidoSubstituicaoEquipamentos.AutoSize = True
        Me.lblPedidoSubstituicaoEquipamentos.BackColor = System.Drawing.SystemColors.Control
        Me.lblPedidoSubstituicaoEquipamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPedidoSubstituicaoEquipamentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPedidoSubstituicaoEquipamentos.Location = New System.Drawing.Point(30, 148)
        Me.lblPedidoSubstituicaoEquipamentos.Name = "lblPedidoSubstituicaoEquipamentos"
        Me.lblPedidoSubstituicaoEquipamentos.Size = New System.Drawing.Size(553, 13)
        Me.lblPedidoSubstituicaoEquipamentos.TabIndex = 35
        Me.lblPedidoSubstituicaoEquipamentos.Text = "Consta no pedido substituição do equipamentos antigos por novos e há justificativ" & _
    "a adequada para tal substituição?"
        Me.lblPedidoSubstituicaoEquipamentos.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblPedidoNomesMarcas.AutoSize = True
        Me.lblPedidoNomesMarcas.BackColor = System.Drawing.SystemColors.Control
        Me.lblPedidoNomesMarcas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPedidoNomesMarcas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPedidoNomesMarcas.Location = New System.Drawing.Point(323, 180)
        Me.lblPedidoNomesMarcas.Name = "lblPedidoNomesMarcas"
        Me.lblPedidoNomesMarcas.Size = New System.Drawing.Size(260, 13)
        Me.lblPedidoNomesMarcas.TabIndex = 37
        Me.lblPedidoNomesMarcas.Text = "Consta no pedido nomes e marcas de equipamentos?"
        Me.lblPedidoNomesMarcas.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblDescricaoTecnica.AutoSize = True
        Me.lblDescricaoTecnica.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescricaoTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescricaoTecnica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescricaoTecnica.Location = New System.Drawing.Point(95, 212)
        Me.lblDescricaoTecnica.Name = "lblDescricaoTecnica"
        Me.lblDescricaoTecnica.Size = New System.Drawing.Size(488, 13)
        Me.lblDescricaoTecnica.TabIndex = 39
        Me.lblDescricaoTecnica.Text = "Consta no pedido informações sobre descrição técnica dos equipamentos para sua fi" & _
    "nalidade de uso?"
        Me.lblDescricaoTecnica.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSoftwarePropietario.AutoSize = True
        Me.lblSoftwarePropietario.BackColor = System.Drawing.SystemColors.Control
        Me.lblSoftwarePropietario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftwarePropietario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSoftwarePropietario.Location = New System.Drawing.Point(123, 244)
        Me.lblSoftwarePropietario.Name = "lblSoftwarePropietario"
        Me.lblSoftwarePropietario.Size = New System.Drawing.Size(461, 13)
        Me.lblSoftwarePropietario.TabIndex = 41
        Me.lblSoftwarePropietario.Text = "Consta no pedido a necessidade de software proprietário do mesmo fabricante do eq" & _
    "uipamento?"
        Me.lblSoftwarePropietario.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblManuaisPortugues.AutoSize = True
        Me.lblManuaisPortugues.BackColor = System.Drawing.SystemColors.Control
        Me.lblManuaisPortugues.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManuaisPortugues.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblManuaisPortugues.Location = New System.Drawing.Point(107, 276)
        Me.lblManuaisPortugues.Name = "lblManuaisPortugues"
        Me.lblManuaisPortugues.Size = New System.Drawing.Size(477, 13)
        Me.lblManuaisPortugues.TabIndex = 43
        Me.lblManuaisPortugues.Text = "Consta no pedido a necessidade de manuais (impressos ou em mídia digital) em líng" & _
    "ua portuguesa?"
        Me.lblManuaisPortugues.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblCertificadoAnatel.AutoSize = True
        Me.lblCertificadoAnatel.BackColor = System.Drawing.SystemColors.Control
        Me.lblCertificadoAnatel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCertificadoAnatel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCertificadoAnatel.Location = New System.Drawing.Point(216, 308)
        Me.lblCertificadoAnatel.Name = "lblCertificadoAnatel"
        Me.lblCertificadoAnatel.Size = New System.Drawing.Size(368, 13)
        Me.lblCertificadoAnatel.TabIndex = 45
        Me.lblCertificadoAnatel.Text = "Consta no pedido a exigência de certificação ou homologação da ANATEL?"
        Me.lblCertificadoAnatel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.sbbAbas_002.AutoSize = True
        Me.sbbAbas_002.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton7.AccessKey = "P"
        SuButtonBarButton7.Picture = CType(resources.GetObject("SuButtonBarButton7.Picture"), System.Drawing.Image)
        SuButtonBarButton7.SeparatorAfter = True
        SuButtonBarButton7.Text = "Grava Parcial"
        Me.sbbAbas_002.Buttons.Add(SuButtonBarButton7)
        Me.sbbAbas_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_002.KeyPreview = True
        Me.sbbAbas_002.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_002.Name = "sbbAbas_002"
        Me.sbbAbas_002.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_002.TabIndex = 30
        CType(Me.cboFinalidadeEquipamento, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFinalidadeEquipamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFinalidadeEquipamento.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboFinalidadeEquipamento.Location = New System.Drawing.Point(582, 80)
        Me.cboFinalidadeEquipamento.Name = "cboFinalidadeEquipamento"
        Me.cboFinalidadeEquipamento.Size = New System.Drawing.Size(113, 21)
        Me.cboFinalidadeEquipamento.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFinalidadeEquipamento.TabIndex = 32
        CType(Me.cboCompatibilidadeCompSis, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompatibilidadeCompSis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCompatibilidadeCompSis.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboCompatibilidadeCompSis.Location = New System.Drawing.Point(582, 112)
        Me.cboCompatibilidadeCompSis.Name = "cboCompatibilidadeCompSis"
        Me.cboCompatibilidadeCompSis.Size = New System.Drawing.Size(113, 21)
        Me.cboCompatibilidadeCompSis.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCompatibilidadeCompSis.TabIndex = 34
        CType(Me.cboPedidoSubstituicaoEquipamentos, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPedidoSubstituicaoEquipamentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPedidoSubstituicaoEquipamentos.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboPedidoSubstituicaoEquipamentos.Location = New System.Drawing.Point(583, 144)
        Me.cboPedidoSubstituicaoEquipamentos.Name = "cboPedidoSubstituicaoEquipamentos"
        Me.cboPedidoSubstituicaoEquipamentos.Size = New System.Drawing.Size(113, 21)
        Me.cboPedidoSubstituicaoEquipamentos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPedidoSubstituicaoEquipamentos.TabIndex = 36
        CType(Me.cboPedidoNomesMarcas, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPedidoNomesMarcas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPedidoNomesMarcas.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboPedidoNomesMarcas.Location = New System.Drawing.Point(583, 176)
        Me.cboPedidoNomesMarcas.Name = "cboPedidoNomesMarcas"
        Me.cboPedidoNomesMarcas.Size = New System.Drawing.Size(113, 21)
        Me.cboPedidoNomesMarcas.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPedidoNomesMarcas.TabIndex = 38
        CType(Me.cboDescricaoTecnica, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDescricaoTecnica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDescricaoTecnica.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboDescricaoTecnica.Location = New System.Drawing.Point(583, 208)
        Me.cboDescricaoTecnica.Name = "cboDescricaoTecnica"
        Me.cboDescricaoTecnica.Size = New System.Drawing.Size(113, 21)
        Me.cboDescricaoTecnica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboDescricaoTecnica.TabIndex = 40
        CType(Me.cboSoftwarePropietario, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSoftwarePropietario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSoftwarePropietario.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboSoftwarePropietario.Location = New System.Drawing.Point(584, 240)
        Me.cboSoftwarePropietario.Name = "cboSoftwarePropietario"
        Me.cboSoftwarePropietario.Size = New System.Drawing.Size(113, 21)
        Me.cboSoftwarePropietario.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSoftwarePropietario.TabIndex = 42
        CType(Me.cboManuaisPortugues, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManuaisPortugues.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboManuaisPortugues.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboManuaisPortugues.Location = New System.Drawing.Point(584, 272)
        Me.cboManuaisPortugues.Name = "cboManuaisPortugues"
        Me.cboManuaisPortugues.Size = New System.Drawing.Size(113, 21)
        Me.cboManuaisPortugues.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboManuaisPortugues.TabIndex = 44
        CType(Me.cboCertificadoAnatel, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCertificadoAnatel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCertificadoAnatel.ItemDataValues = "Sim\r0\rNão\r0\rNão\ se\ Aplica\r0"
        Me.cboCertificadoAnatel.Location = New System.Drawing.Point(584, 304)
        Me.cboCertificadoAnatel.Name = "cboCertificadoAnatel"
        Me.cboCertificadoAnatel.Size = New System.Drawing.Size(113, 21)
        Me.cboCertificadoAnatel.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboCertificadoAnatel.TabIndex = 46
        Me.tab1_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage2.Controls.Add(Me.SuTabAssist3)
        Me.tab1_TabPage2.Controls.Add(Me.lblHouvePublicacaoRatificacao)
        Me.tab1_TabPage2.Controls.Add(Me.mskDATA_FINALIZACAO_PROCESSO)
        Me.tab1_TabPage2.Controls.Add(Me.sbbAbas_003)
        Me.tab1_TabPage2.Controls.Add(Me.mskDtPublicacaoRatificacao)
        Me.tab1_TabPage2.Controls.Add(Me.cboHouvePublicacaoRatificacao)
        Me.tab1_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage2.Name = "tab1_TabPage2"
        Me.tab1_TabPage2.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage2.TabIndex = 2
        Me.tab1_TabPage2.Text = "Ratificação"
        Me.SuTabAssist3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist3.Location = New System.Drawing.Point(44, 291)
        Me.SuTabAssist3.Name = "SuTabAssist3"
        Me.SuTabAssist3.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist3.TabIndex = 54
        Me.SuTabAssist3.TabObject = "tab1"
        Me.SuTabAssist3.TabPage = CType(2, Short)
        Me.lblHouvePublicacaoRatificacao.AutoSize = True
        Me.lblHouvePublicacaoRatificacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouvePublicacaoRatificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouvePublicacaoRatificacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouvePublicacaoRatificacao.Location = New System.Drawing.Point(17, 76)
        Me.lblHouvePublicacaoRatificacao.Name = "lblHouvePublicacaoRatificacao"
        Me.lblHouvePublicacaoRatificacao.Size = New System.Drawing.Size(304, 13)
        Me.lblHouvePublicacaoRatificacao.TabIndex = 49
        Me.lblHouvePublicacaoRatificacao.Text = "Houve publicação do ato de ratificação da contratação direta?"
        Me.lblHouvePublicacaoRatificacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.mskDATA_FINALIZACAO_PROCESSO.Caption = "Data da Finalização do Processo:"
        Me.mskDATA_FINALIZACAO_PROCESSO.ConsiderNullAsZero = False
        Me.mskDATA_FINALIZACAO_PROCESSO.DataType = SUControls.SUMaskDataType.Date
        Me.mskDATA_FINALIZACAO_PROCESSO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDATA_FINALIZACAO_PROCESSO.KeyPreview = True
        Me.mskDATA_FINALIZACAO_PROCESSO.Location = New System.Drawing.Point(20, 132)
        Me.mskDATA_FINALIZACAO_PROCESSO.Mask = "DD/MM/YYYY"
        Me.mskDATA_FINALIZACAO_PROCESSO.Name = "mskDATA_FINALIZACAO_PROCESSO"
        Me.mskDATA_FINALIZACAO_PROCESSO.Size = New System.Drawing.Size(249, 20)
        Me.mskDATA_FINALIZACAO_PROCESSO.TabIndex = 52
        Me.mskDATA_FINALIZACAO_PROCESSO.Version = SUControls.SUMaskButton.Calendar
        Me.sbbAbas_003.AutoSize = True
        Me.sbbAbas_003.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton8.AccessKey = "P"
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton8.Picture"), System.Drawing.Image)
        SuButtonBarButton8.SeparatorAfter = True
        SuButtonBarButton8.Text = "Grava Parcial"
        Me.sbbAbas_003.Buttons.Add(SuButtonBarButton8)
        Me.sbbAbas_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_003.KeyPreview = True
        Me.sbbAbas_003.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_003.Name = "sbbAbas_003"
        Me.sbbAbas_003.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_003.TabIndex = 48
        Me.mskDtPublicacaoRatificacao.Caption = "Data da publicação da ratificação:"
        Me.mskDtPublicacaoRatificacao.ConsiderNullAsZero = False
        Me.mskDtPublicacaoRatificacao.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtPublicacaoRatificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPublicacaoRatificacao.KeyPreview = True
        Me.mskDtPublicacaoRatificacao.Location = New System.Drawing.Point(16, 104)
        Me.mskDtPublicacaoRatificacao.Mask = "DD/MM/YYYY"
        Me.mskDtPublicacaoRatificacao.Name = "mskDtPublicacaoRatificacao"
        Me.mskDtPublicacaoRatificacao.Size = New System.Drawing.Size(253, 20)
        Me.mskDtPublicacaoRatificacao.TabIndex = 51
        Me.mskDtPublicacaoRatificacao.Version = SUControls.SUMaskButton.Calendar
        CType(Me.cboHouvePublicacaoRatificacao, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouvePublicacaoRatificacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouvePublicacaoRatificacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouvePublicacaoRatificacao.Location = New System.Drawing.Point(321, 72)
        Me.cboHouvePublicacaoRatificacao.Name = "cboHouvePublicacaoRatificacao"
        Me.cboHouvePublicacaoRatificacao.Size = New System.Drawing.Size(49, 21)
        Me.cboHouvePublicacaoRatificacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboHouvePublicacaoRatificacao.TabIndex = 50
        Me.tab1_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage3.Controls.Add(Me.SuTabAssist4)
        Me.tab1_TabPage3.Controls.Add(Me.lblPerguntaDeclaracaoExistencia)
        Me.tab1_TabPage3.Controls.Add(Me.sbbAbas_004)
        Me.tab1_TabPage3.Controls.Add(Me.mskDtDeclaracaoExistencia)
        Me.tab1_TabPage3.Controls.Add(Me.mskVlDeclaracaoExistencia)
        Me.tab1_TabPage3.Controls.Add(Me.cboPerguntaDeclaracaoExistencia)
        Me.tab1_TabPage3.Controls.Add(Me.fraFontesRecursos)
        Me.tab1_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.tab1_TabPage3.Name = "tab1_TabPage3"
        Me.tab1_TabPage3.Size = New System.Drawing.Size(1001, 444)
        Me.tab1_TabPage3.TabIndex = 3
        Me.tab1_TabPage3.Text = "Declaração de existência de recursos"
        Me.SuTabAssist4.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist4.Location = New System.Drawing.Point(50, 336)
        Me.SuTabAssist4.Name = "SuTabAssist4"
        Me.SuTabAssist4.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist4.TabIndex = 66
        Me.SuTabAssist4.TabObject = "tab1"
        Me.SuTabAssist4.TabPage = CType(3, Short)
        Me.lblPerguntaDeclaracaoExistencia.AutoSize = True
        Me.lblPerguntaDeclaracaoExistencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblPerguntaDeclaracaoExistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPerguntaDeclaracaoExistencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPerguntaDeclaracaoExistencia.Location = New System.Drawing.Point(10, 43)
        Me.lblPerguntaDeclaracaoExistencia.Name = "lblPerguntaDeclaracaoExistencia"
        Me.lblPerguntaDeclaracaoExistencia.Size = New System.Drawing.Size(510, 13)
        Me.lblPerguntaDeclaracaoExistencia.TabIndex = 55
        Me.lblPerguntaDeclaracaoExistencia.Text = "Consta no procedimento declaração que atesta a existência de recursos orçamentári" & _
    "os para a contração? "
        Me.lblPerguntaDeclaracaoExistencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.sbbAbas_004.AutoSize = True
        Me.sbbAbas_004.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton9.AccessKey = "P"
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton9.SeparatorAfter = True
        SuButtonBarButton9.Text = "Grava Parcial"
        Me.sbbAbas_004.Buttons.Add(SuButtonBarButton9)
        Me.sbbAbas_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_004.KeyPreview = True
        Me.sbbAbas_004.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_004.Name = "sbbAbas_004"
        Me.sbbAbas_004.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_004.TabIndex = 54
        Me.mskDtDeclaracaoExistencia.Caption = "Data da Declaração da existência de recursos:"
        Me.mskDtDeclaracaoExistencia.ConsiderNullAsZero = False
        Me.mskDtDeclaracaoExistencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDeclaracaoExistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDeclaracaoExistencia.KeyPreview = True
        Me.mskDtDeclaracaoExistencia.Location = New System.Drawing.Point(8, 92)
        Me.mskDtDeclaracaoExistencia.Mask = "DD/MM/YYYY"
        Me.mskDtDeclaracaoExistencia.Name = "mskDtDeclaracaoExistencia"
        Me.mskDtDeclaracaoExistencia.Size = New System.Drawing.Size(309, 20)
        Me.mskDtDeclaracaoExistencia.TabIndex = 58
        Me.mskDtDeclaracaoExistencia.Version = SUControls.SUMaskButton.Calendar
        Me.mskVlDeclaracaoExistencia.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskVlDeclaracaoExistencia.Caption = "Valor da declaração da existência de recursos:"
        Me.mskVlDeclaracaoExistencia.ConsiderNullAsZero = False
        Me.mskVlDeclaracaoExistencia.DataType = SUControls.SUMaskDataType.Decimal
        Me.mskVlDeclaracaoExistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskVlDeclaracaoExistencia.KeyPreview = True
        Me.mskVlDeclaracaoExistencia.Location = New System.Drawing.Point(8, 64)
        Me.mskVlDeclaracaoExistencia.Mask = "############0,00"
        Me.mskVlDeclaracaoExistencia.Name = "mskVlDeclaracaoExistencia"
        Me.mskVlDeclaracaoExistencia.Size = New System.Drawing.Size(345, 20)
        Me.mskVlDeclaracaoExistencia.TabIndex = 57
        CType(Me.cboPerguntaDeclaracaoExistencia, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPerguntaDeclaracaoExistencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPerguntaDeclaracaoExistencia.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboPerguntaDeclaracaoExistencia.Location = New System.Drawing.Point(520, 39)
        Me.cboPerguntaDeclaracaoExistencia.Name = "cboPerguntaDeclaracaoExistencia"
        Me.cboPerguntaDeclaracaoExistencia.Size = New System.Drawing.Size(49, 21)
        Me.cboPerguntaDeclaracaoExistencia.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPerguntaDeclaracaoExistencia.TabIndex = 56
        Me.fraFontesRecursos.BackColor = System.Drawing.SystemColors.Control
        Me.fraFontesRecursos.Controls.Add(Me.spCorRecurso)
        Me.fraFontesRecursos.Controls.Add(Me.lblCamposNaoDigitaveis)
        Me.fraFontesRecursos.Controls.Add(Me.mskOutrasFontesRecusos)
        Me.fraFontesRecursos.Controls.Add(Me.trgRecursos)
        Me.fraFontesRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFontesRecursos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFontesRecursos.Location = New System.Drawing.Point(5, 118)
        Me.fraFontesRecursos.Name = "fraFontesRecursos"
        Me.fraFontesRecursos.Size = New System.Drawing.Size(993, 217)
        Me.fraFontesRecursos.TabIndex = 59
        Me.fraFontesRecursos.TabStop = False
        Me.fraFontesRecursos.Text = "Fonte de Recursos"
        Me.spCorRecurso.BackColor = System.Drawing.SystemColors.WindowFrame
        Me.spCorRecurso.Location = New System.Drawing.Point(8, 194)
        Me.spCorRecurso.Name = "spCorRecurso"
        Me.spCorRecurso.Size = New System.Drawing.Size(22, 13)
        Me.spCorRecurso.TabIndex = 65
        Me.lblCamposNaoDigitaveis.BackColor = System.Drawing.SystemColors.Control
        Me.lblCamposNaoDigitaveis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCamposNaoDigitaveis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCamposNaoDigitaveis.Location = New System.Drawing.Point(33, 194)
        Me.lblCamposNaoDigitaveis.Name = "lblCamposNaoDigitaveis"
        Me.lblCamposNaoDigitaveis.Size = New System.Drawing.Size(156, 13)
        Me.lblCamposNaoDigitaveis.TabIndex = 64
        Me.lblCamposNaoDigitaveis.Text = "Fonte de Recurso não editável"
        Me.mskOutrasFontesRecusos.Caption = "Outras Fontes de Recursos:"
        Me.mskOutrasFontesRecusos.ConsiderNullAsZero = False
        Me.mskOutrasFontesRecusos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOutrasFontesRecusos.KeyPreview = True
        Me.mskOutrasFontesRecusos.Location = New System.Drawing.Point(152, 150)
        Me.mskOutrasFontesRecusos.MaxLength = 100
        Me.mskOutrasFontesRecusos.MultiLine = True
        Me.mskOutrasFontesRecusos.Name = "mskOutrasFontesRecusos"
        Me.mskOutrasFontesRecusos.Size = New System.Drawing.Size(834, 57)
        Me.mskOutrasFontesRecusos.TabIndex = 62
        Me.trgRecursos.AutoRedraw = True
        Me.trgRecursos.Editable = True
        Me.trgRecursos.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgRecursos.InsertEmptyRowOnEnter = True
        Me.trgRecursos.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Fonte de Recurso"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridVListItem1.Data = "0"
        SuGridVListItem1.Text = ""
        SuGridVListItem2.Data = "3"
        SuGridVListItem2.Text = "Tesouro"
        SuGridVListItem3.Data = "4"
        SuGridVListItem3.Text = "Transferências e Convênios Estaduais-Vinculados"
        SuGridVListItem4.Data = "5"
        SuGridVListItem4.Text = "Recursos Próprios de Fundos Especiais de Despesas-Vinculados"
        SuGridVListItem5.Data = "6"
        SuGridVListItem5.Text = "Recursos Próprios da Administração Indireta"
        SuGridVListItem6.Data = "7"
        SuGridVListItem6.Text = "Transferências e Convênios Federais-Vinculados"
        SuGridVListItem7.Data = "8"
        SuGridVListItem7.Text = "Operações de Crédito"
        SuGridVListItem8.Data = "10"
        SuGridVListItem8.Text = "Emendas Parlamentares Individuais"
        SuGridColumn1.VList.Add(SuGridVListItem1)
        SuGridColumn1.VList.Add(SuGridVListItem2)
        SuGridColumn1.VList.Add(SuGridVListItem3)
        SuGridColumn1.VList.Add(SuGridVListItem4)
        SuGridColumn1.VList.Add(SuGridVListItem5)
        SuGridColumn1.VList.Add(SuGridVListItem6)
        SuGridColumn1.VList.Add(SuGridVListItem7)
        SuGridColumn1.VList.Add(SuGridVListItem8)
        SuGridColumn1.VListStyle = 17
        SuGridColumn1.VListTranslate = True
        SuGridColumn1.VListType = SUControls.SUGridVListType.Combo
        SuGridColumn1.Width = 55
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn2.Editable = True
        SuGridColumn2.FetchAttributes = True
        SuGridColumn2.Header = "Ano do convênio"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "####"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn3.Editable = True
        SuGridColumn3.FetchAttributes = True
        SuGridColumn3.Header = "Número do Convênio"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn3.Length = 12
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 19
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn4.Editable = True
        SuGridColumn4.FetchAttributes = True
        SuGridColumn4.Header = "Valor do Repasse"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "############0.00"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 16
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn5.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn5.Editable = True
        SuGridColumn5.FetchAttributes = True
        SuGridColumn5.Header = "Valor da Contrapartida"
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn5.Length = 0
        SuGridColumn5.Mask = "############0.00"
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 22
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn6.Editable = True
        SuGridColumn6.FetchAttributes = True
        SuGridColumn6.Header = "Nome Agente Financeiro"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn6.Length = 50
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 22
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn7.Editable = True
        SuGridColumn7.FetchAttributes = True
        SuGridColumn7.Header = "Ano do Contrato de Financiamento"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "#####"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 28
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn8.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn8.Editable = True
        SuGridColumn8.FetchAttributes = True
        SuGridColumn8.Header = "Número do Contrato de Financiamento"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn8.Length = 0
        SuGridColumn8.Mask = "#####"
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 35
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Int
        SuGridColumn9.Editable = True
        SuGridColumn9.FetchAttributes = True
        SuGridColumn9.Header = "Valor do Repasse do Financiamento"
        SuGridColumn9.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn9.Length = 0
        SuGridColumn9.Mask = "############0.00"
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.Horizontal
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 33
        SuGridColumn9.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        SuGridLayout1.Columns.Add(SuGridColumn9)
        Me.trgRecursos.Layouts.Add(SuGridLayout1)
        Me.trgRecursos.Location = New System.Drawing.Point(8, 20)
        Me.trgRecursos.MarqueeStyle = SUControls.SUGridMarqueeStyle.DottedCellBorder
        Me.trgRecursos.Name = "trgRecursos"
        Me.trgRecursos.RemoveEmptyRowOnExit = True
        Me.trgRecursos.Size = New System.Drawing.Size(978, 124)
        Me.trgRecursos.TabIndex = 60
        Me.trgRecursos.UserLayout = False
        Me.tab1_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.tab1_TabPage4.Controls.Add(Me.SuTabAssist5)
        Me.tab1_TabPage4.Controls.Add(Me.lblAtendimentoLRF)
        Me.tab1_TabPage4.Controls.Add(Me.lblExisteEstimativaTrienal)
        Me.tab1_TabPage4.Controls.Add(Me.lblDeclaracaoOrdenador)
        Me.tab1_TabPage4.Controls.Add(Me.lblMetasResultado)
        Me.tab1_TabPage4.Controls.Add(Me.lblMedidasCompensacao)
    End Sub

End Class
