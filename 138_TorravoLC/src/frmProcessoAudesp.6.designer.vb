Partial Class frmProcessoAudesp
    Inherits SUControls.SUForm

    'O Windows Form Designer requer este procedimento
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProcessoAudesp))
        Dim SuButtonBarButton20 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton21 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton22 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton23 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        '
        'lblMunicipaisTributos
        '
        Me.lblMunicipaisTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMunicipaisTributos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMunicipaisTributos.Location = New System.Drawing.Point(240, 184)
        Me.lblMunicipaisTributos.Name = "lblMunicipaisTributos"
        Me.lblMunicipaisTributos.Size = New System.Drawing.Size(63, 13)
        Me.lblMunicipaisTributos.TabIndex = 154
        Me.lblMunicipaisTributos.Text = "Municipais?"
        Me.lblMunicipaisTributos.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblExigenciaPreviaRefereTributos
        '
        Me.lblExigenciaPreviaRefereTributos.BackColor = System.Drawing.SystemColors.Control
        Me.lblExigenciaPreviaRefereTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExigenciaPreviaRefereTributos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExigenciaPreviaRefereTributos.Location = New System.Drawing.Point(16, 100)
        Me.lblExigenciaPreviaRefereTributos.Name = "lblExigenciaPreviaRefereTributos"
        Me.lblExigenciaPreviaRefereTributos.Size = New System.Drawing.Size(223, 13)
        Me.lblExigenciaPreviaRefereTributos.TabIndex = 149
        Me.lblExigenciaPreviaRefereTributos.Text = "A exigência prévia se refere a quais tributos?:"
        '
        'sbbAbas_014
        '
        Me.sbbAbas_014.AutoSize = True
        Me.sbbAbas_014.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton20.AccessKey = "P"
        SuButtonBarButton20.Picture = CType(resources.GetObject("SuButtonBarButton20.Picture"), System.Drawing.Image)
        SuButtonBarButton20.SeparatorAfter = True
        SuButtonBarButton20.Text = "Grava Parcial"
        Me.sbbAbas_014.Buttons.Add(SuButtonBarButton20)
        Me.sbbAbas_014.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_014.KeyPreview = True
        Me.sbbAbas_014.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_014.Name = "sbbAbas_014"
        Me.sbbAbas_014.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_014.TabIndex = 146
        '
        'cboPreviaQuitacaoTributos
        '
        Me.cboPreviaQuitacaoTributos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPreviaQuitacaoTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPreviaQuitacaoTributos.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboPreviaQuitacaoTributos.Location = New System.Drawing.Point(305, 72)
        Me.cboPreviaQuitacaoTributos.Name = "cboPreviaQuitacaoTributos"
        Me.cboPreviaQuitacaoTributos.Size = New System.Drawing.Size(49, 21)
        Me.cboPreviaQuitacaoTributos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboPreviaQuitacaoTributos.TabIndex = 148
        '
        'cboFederaisTributos
        '
        Me.cboFederaisTributos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFederaisTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFederaisTributos.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFederaisTributos.Location = New System.Drawing.Point(305, 116)
        Me.cboFederaisTributos.Name = "cboFederaisTributos"
        Me.cboFederaisTributos.Size = New System.Drawing.Size(49, 21)
        Me.cboFederaisTributos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFederaisTributos.TabIndex = 151
        '
        'cboEstaduaisTributos
        '
        Me.cboEstaduaisTributos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEstaduaisTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboEstaduaisTributos.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboEstaduaisTributos.Location = New System.Drawing.Point(305, 148)
        Me.cboEstaduaisTributos.Name = "cboEstaduaisTributos"
        Me.cboEstaduaisTributos.Size = New System.Drawing.Size(49, 21)
        Me.cboEstaduaisTributos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboEstaduaisTributos.TabIndex = 153
        '
        'cboMunicipaisTributos
        '
        Me.cboMunicipaisTributos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMunicipaisTributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMunicipaisTributos.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboMunicipaisTributos.Location = New System.Drawing.Point(305, 180)
        Me.cboMunicipaisTributos.Name = "cboMunicipaisTributos"
        Me.cboMunicipaisTributos.Size = New System.Drawing.Size(49, 21)
        Me.cboMunicipaisTributos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboMunicipaisTributos.TabIndex = 155
        '
        'tab2_TabPage5
        '
        Me.tab2_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.tab2_TabPage5.Controls.Add(Me.SuTabAssist15)
        Me.tab2_TabPage5.Controls.Add(Me.lblProcedimentoAberturaProposta)
        Me.tab2_TabPage5.Controls.Add(Me.lblProcedimentoJulgamentoDocumentos)
        Me.tab2_TabPage5.Controls.Add(Me.lblExisteQuadroComparativo)
        Me.tab2_TabPage5.Controls.Add(Me.lblHouveAtaSessaoPublica)
        Me.tab2_TabPage5.Controls.Add(Me.lblHouveInterposicaoRecursos)
        Me.tab2_TabPage5.Controls.Add(Me.lblAtaJulPro)
        Me.tab2_TabPage5.Controls.Add(Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao)
        Me.tab2_TabPage5.Controls.Add(Me.sbbAbas_015)
        Me.tab2_TabPage5.Controls.Add(Me.mskDtAtaJulgamentoDocumentos)
        Me.tab2_TabPage5.Controls.Add(Me.mskDtAtaAbertura)
        Me.tab2_TabPage5.Controls.Add(Me.cboProcedimentoAberturaProposta)
        Me.tab2_TabPage5.Controls.Add(Me.cboProcedimentoJulgamentoDocumentos)
        Me.tab2_TabPage5.Controls.Add(Me.cboExisteQuadroComparativo)
        Me.tab2_TabPage5.Controls.Add(Me.cboHouveAtaSessaoPublica)
        Me.tab2_TabPage5.Controls.Add(Me.fraSemInversao)
        Me.tab2_TabPage5.Controls.Add(Me.cboHouveInterposicaoRecursos)
        Me.tab2_TabPage5.Controls.Add(Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao)
        Me.tab2_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab2_TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.tab2_TabPage5.Name = "tab2_TabPage5"
        Me.tab2_TabPage5.Size = New System.Drawing.Size(1001, 437)
        Me.tab2_TabPage5.TabIndex = 5
        Me.tab2_TabPage5.Text = "Julgamento/Recursos"
        '
        'SuTabAssist15
        '
        Me.SuTabAssist15.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist15.Location = New System.Drawing.Point(934, 344)
        Me.SuTabAssist15.Name = "SuTabAssist15"
        Me.SuTabAssist15.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist15.TabIndex = 230
        Me.SuTabAssist15.TabObject = "tab2"
        Me.SuTabAssist15.TabPage = CType(5, Short)
        '
        'lblProcedimentoAberturaProposta
        '
        Me.lblProcedimentoAberturaProposta.AutoSize = True
        Me.lblProcedimentoAberturaProposta.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcedimentoAberturaProposta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcedimentoAberturaProposta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcedimentoAberturaProposta.Location = New System.Drawing.Point(89, 67)
        Me.lblProcedimentoAberturaProposta.Name = "lblProcedimentoAberturaProposta"
        Me.lblProcedimentoAberturaProposta.Size = New System.Drawing.Size(316, 13)
        Me.lblProcedimentoAberturaProposta.TabIndex = 158
        Me.lblProcedimentoAberturaProposta.Text = "Há no procedimento ata de abertura e julgamento das propostas?"
        Me.lblProcedimentoAberturaProposta.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblProcedimentoAberturaProposta.Visible = False
        '
        'lblProcedimentoJulgamentoDocumentos
        '
        Me.lblProcedimentoJulgamentoDocumentos.AutoSize = True
        Me.lblProcedimentoJulgamentoDocumentos.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcedimentoJulgamentoDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcedimentoJulgamentoDocumentos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcedimentoJulgamentoDocumentos.Location = New System.Drawing.Point(8, 117)
        Me.lblProcedimentoJulgamentoDocumentos.Name = "lblProcedimentoJulgamentoDocumentos"
        Me.lblProcedimentoJulgamentoDocumentos.Size = New System.Drawing.Size(397, 13)
        Me.lblProcedimentoJulgamentoDocumentos.TabIndex = 161
        Me.lblProcedimentoJulgamentoDocumentos.Text = "Há no procedimento ata de abertura e julgamento dos documentos de habilitação?"
        Me.lblProcedimentoJulgamentoDocumentos.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblProcedimentoJulgamentoDocumentos.Visible = False
        '
        'lblExisteQuadroComparativo
        '
        Me.lblExisteQuadroComparativo.AutoSize = True
        Me.lblExisteQuadroComparativo.BackColor = System.Drawing.SystemColors.Control
        Me.lblExisteQuadroComparativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExisteQuadroComparativo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExisteQuadroComparativo.Location = New System.Drawing.Point(148, 143)
        Me.lblExisteQuadroComparativo.Name = "lblExisteQuadroComparativo"
        Me.lblExisteQuadroComparativo.Size = New System.Drawing.Size(257, 13)
        Me.lblExisteQuadroComparativo.TabIndex = 177
        Me.lblExisteQuadroComparativo.Text = "Existe quadro comparativo de preços das propostas?"
        Me.lblExisteQuadroComparativo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblHouveAtaSessaoPublica
        '
        Me.lblHouveAtaSessaoPublica.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouveAtaSessaoPublica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouveAtaSessaoPublica.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouveAtaSessaoPublica.Location = New System.Drawing.Point(250, 167)
        Me.lblHouveAtaSessaoPublica.Name = "lblHouveAtaSessaoPublica"
        Me.lblHouveAtaSessaoPublica.Size = New System.Drawing.Size(155, 14)
        Me.lblHouveAtaSessaoPublica.TabIndex = 179
        Me.lblHouveAtaSessaoPublica.Text = "Houve Ata de Sessão Pública?"
        '
        'lblHouveInterposicaoRecursos
        '
        Me.lblHouveInterposicaoRecursos.BackColor = System.Drawing.SystemColors.Control
        Me.lblHouveInterposicaoRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHouveInterposicaoRecursos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHouveInterposicaoRecursos.Location = New System.Drawing.Point(242, 191)
        Me.lblHouveInterposicaoRecursos.Name = "lblHouveInterposicaoRecursos"
        Me.lblHouveInterposicaoRecursos.Size = New System.Drawing.Size(163, 17)
        Me.lblHouveInterposicaoRecursos.TabIndex = 181
        Me.lblHouveInterposicaoRecursos.Text = "Houve interposição de recursos?"
        '
        'lblAtaJulPro
        '
        Me.lblAtaJulPro.AutoSize = True
        Me.lblAtaJulPro.BackColor = System.Drawing.SystemColors.Control
        Me.lblAtaJulPro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAtaJulPro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAtaJulPro.Location = New System.Drawing.Point(140, 91)
        Me.lblAtaJulPro.Name = "lblAtaJulPro"
        Me.lblAtaJulPro.Size = New System.Drawing.Size(265, 13)
        Me.lblAtaJulPro.TabIndex = 228
        Me.lblAtaJulPro.Text = "Há no procedimento ata de julgamento das propostas?"
        Me.lblAtaJulPro.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblAtaJulPro.Visible = False
        '
        'mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao
        '
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Caption = "Data da Ata de Julgamento:"
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ConsiderNullAsZero = False
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.KeyPreview = True
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Location = New System.Drawing.Point(628, 88)
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Mask = "DD/MM/YYYY"
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Name = "mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao"
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Size = New System.Drawing.Size(221, 20)
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.TabIndex = 229
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Visible = False
        '
        'sbbAbas_015
        '
        Me.sbbAbas_015.AutoSize = True
        Me.sbbAbas_015.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton21.AccessKey = "P"
        SuButtonBarButton21.Picture = CType(resources.GetObject("SuButtonBarButton21.Picture"), System.Drawing.Image)
        SuButtonBarButton21.SeparatorAfter = True
        SuButtonBarButton21.Text = "Grava Parcial"
        Me.sbbAbas_015.Buttons.Add(SuButtonBarButton21)
        Me.sbbAbas_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_015.KeyPreview = True
        Me.sbbAbas_015.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_015.Name = "sbbAbas_015"
        Me.sbbAbas_015.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_015.TabIndex = 157
        '
        'mskDtAtaJulgamentoDocumentos
        '
        Me.mskDtAtaJulgamentoDocumentos.Caption = "Data da abertura e julgamento:"
        Me.mskDtAtaJulgamentoDocumentos.ConsiderNullAsZero = False
        Me.mskDtAtaJulgamentoDocumentos.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDtAtaJulgamentoDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAtaJulgamentoDocumentos.KeyPreview = True
        Me.mskDtAtaJulgamentoDocumentos.Location = New System.Drawing.Point(612, 114)
        Me.mskDtAtaJulgamentoDocumentos.Mask = "DD/MM/YYYY"
        Me.mskDtAtaJulgamentoDocumentos.Name = "mskDtAtaJulgamentoDocumentos"
        Me.mskDtAtaJulgamentoDocumentos.Size = New System.Drawing.Size(237, 20)
        Me.mskDtAtaJulgamentoDocumentos.TabIndex = 163
        Me.mskDtAtaJulgamentoDocumentos.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDtAtaJulgamentoDocumentos.Visible = False
        '
        'mskDtAtaAbertura
        '
        Me.mskDtAtaAbertura.Caption = "Data da Ata de Abertura:"
        Me.mskDtAtaAbertura.ConsiderNullAsZero = False
        Me.mskDtAtaAbertura.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDtAtaAbertura.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAtaAbertura.KeyPreview = True
        Me.mskDtAtaAbertura.Location = New System.Drawing.Point(640, 64)
        Me.mskDtAtaAbertura.Mask = "DD/MM/YYYY"
        Me.mskDtAtaAbertura.Name = "mskDtAtaAbertura"
        Me.mskDtAtaAbertura.Size = New System.Drawing.Size(209, 20)
        Me.mskDtAtaAbertura.TabIndex = 160
        Me.mskDtAtaAbertura.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDtAtaAbertura.Visible = False
        '
        'cboProcedimentoAberturaProposta
        '
        Me.cboProcedimentoAberturaProposta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcedimentoAberturaProposta.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProcedimentoAberturaProposta.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboProcedimentoAberturaProposta.Location = New System.Drawing.Point(411, 64)
        Me.cboProcedimentoAberturaProposta.Name = "cboProcedimentoAberturaProposta"
        Me.cboProcedimentoAberturaProposta.Size = New System.Drawing.Size(49, 21)
        Me.cboProcedimentoAberturaProposta.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboProcedimentoAberturaProposta.TabIndex = 159
        Me.cboProcedimentoAberturaProposta.Visible = False
        '
        'cboProcedimentoJulgamentoDocumentos
        '
        Me.cboProcedimentoJulgamentoDocumentos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcedimentoJulgamentoDocumentos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProcedimentoJulgamentoDocumentos.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboProcedimentoJulgamentoDocumentos.Location = New System.Drawing.Point(411, 114)
        Me.cboProcedimentoJulgamentoDocumentos.Name = "cboProcedimentoJulgamentoDocumentos"
        Me.cboProcedimentoJulgamentoDocumentos.Size = New System.Drawing.Size(49, 21)
        Me.cboProcedimentoJulgamentoDocumentos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboProcedimentoJulgamentoDocumentos.TabIndex = 162
        Me.cboProcedimentoJulgamentoDocumentos.Visible = False
        '
        'cboExisteQuadroComparativo
        '
        Me.cboExisteQuadroComparativo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExisteQuadroComparativo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExisteQuadroComparativo.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboExisteQuadroComparativo.Location = New System.Drawing.Point(411, 140)
        Me.cboExisteQuadroComparativo.Name = "cboExisteQuadroComparativo"
        Me.cboExisteQuadroComparativo.Size = New System.Drawing.Size(49, 21)
        Me.cboExisteQuadroComparativo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboExisteQuadroComparativo.TabIndex = 178
        '
        'cboHouveAtaSessaoPublica
        '
        Me.cboHouveAtaSessaoPublica.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouveAtaSessaoPublica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouveAtaSessaoPublica.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouveAtaSessaoPublica.Location = New System.Drawing.Point(411, 164)
        Me.cboHouveAtaSessaoPublica.Name = "cboHouveAtaSessaoPublica"
        Me.cboHouveAtaSessaoPublica.Size = New System.Drawing.Size(49, 21)
        Me.cboHouveAtaSessaoPublica.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboHouveAtaSessaoPublica.TabIndex = 180
        '
        'fraSemInversao
        '
        Me.fraSemInversao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSemInversao.Controls.Add(Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA)
        Me.fraSemInversao.Controls.Add(Me.cboFL_JULG_ATAABERTURAPROPOSTA)
        Me.fraSemInversao.Controls.Add(Me.cboFL_JULG_ATAJULGHABILITACAO)
        Me.fraSemInversao.Controls.Add(Me.cboFL_JULG_ATAABERTURAHABILITACAO)
        Me.fraSemInversao.Controls.Add(Me.mskDT_JULG_ATAABERTURAHABILITACAO)
        Me.fraSemInversao.Controls.Add(Me.mskDT_JULG_ATAJULGHABILITACAO)
        Me.fraSemInversao.Controls.Add(Me.mskDT_JULG_ATAABERTURAPROPOSTA)
        Me.fraSemInversao.Controls.Add(Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA)
        Me.fraSemInversao.Controls.Add(Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA)
        Me.fraSemInversao.Controls.Add(Me.lblDT_JULG_ATAABERTURAPROPOSTA)
        Me.fraSemInversao.Controls.Add(Me.lblDT_JULG_ATAJULGHABILITACAO)
        Me.fraSemInversao.Controls.Add(Me.lblDT_JULG_ATAABERTURAHABILITACAO)
        Me.fraSemInversao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSemInversao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSemInversao.Location = New System.Drawing.Point(6, 210)
        Me.fraSemInversao.Name = "fraSemInversao"
        Me.fraSemInversao.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.PictureBackgroundStyleTiled
        Me.fraSemInversao.Size = New System.Drawing.Size(986, 137)
        Me.fraSemInversao.TabIndex = 166
        Me.fraSemInversao.TabStop = False
        Me.fraSemInversao.Visible = False
        '
        'cboFL_JULG_ATAJULGAMENTOPROPOSTA
        '
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.Location = New System.Drawing.Point(376, 110)
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.Name = "cboFL_JULG_ATAJULGAMENTOPROPOSTA"
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.TabIndex = 175
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA.Visible = False
        '
        'cboFL_JULG_ATAABERTURAPROPOSTA
        '
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.Location = New System.Drawing.Point(376, 80)
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.Name = "cboFL_JULG_ATAABERTURAPROPOSTA"
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.TabIndex = 172
        Me.cboFL_JULG_ATAABERTURAPROPOSTA.Visible = False
        '
        'cboFL_JULG_ATAJULGHABILITACAO
        '
        Me.cboFL_JULG_ATAJULGHABILITACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_JULG_ATAJULGHABILITACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_JULG_ATAJULGHABILITACAO.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_JULG_ATAJULGHABILITACAO.Location = New System.Drawing.Point(376, 48)
        Me.cboFL_JULG_ATAJULGHABILITACAO.Name = "cboFL_JULG_ATAJULGHABILITACAO"
        Me.cboFL_JULG_ATAJULGHABILITACAO.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_JULG_ATAJULGHABILITACAO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFL_JULG_ATAJULGHABILITACAO.TabIndex = 169
        Me.cboFL_JULG_ATAJULGHABILITACAO.Visible = False
        '
        'cboFL_JULG_ATAABERTURAHABILITACAO
        '
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.Location = New System.Drawing.Point(376, 16)
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.Name = "cboFL_JULG_ATAABERTURAHABILITACAO"
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.TabIndex = 166
        Me.cboFL_JULG_ATAABERTURAHABILITACAO.Visible = False
        '
        'mskDT_JULG_ATAABERTURAHABILITACAO
        '
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Caption = "Data da Ata de Abertura dos Documentos da Habilitação:"
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.ConsiderNullAsZero = False
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.KeyPreview = True
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Location = New System.Drawing.Point(480, 16)
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Mask = "DD/MM/YYYY"
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Name = "mskDT_JULG_ATAABERTURAHABILITACAO"
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Size = New System.Drawing.Size(361, 20)
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.TabIndex = 167
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDT_JULG_ATAABERTURAHABILITACAO.Visible = False
        '
        'mskDT_JULG_ATAJULGHABILITACAO
        '
        Me.mskDT_JULG_ATAJULGHABILITACAO.Caption = "Data da Ata de Julgamento dos Documentos de Habilitação:"
        Me.mskDT_JULG_ATAJULGHABILITACAO.ConsiderNullAsZero = False
        Me.mskDT_JULG_ATAJULGHABILITACAO.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDT_JULG_ATAJULGHABILITACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_JULG_ATAJULGHABILITACAO.KeyPreview = True
        Me.mskDT_JULG_ATAJULGHABILITACAO.Location = New System.Drawing.Point(464, 48)
        Me.mskDT_JULG_ATAJULGHABILITACAO.Mask = "DD/MM/YYYY"
        Me.mskDT_JULG_ATAJULGHABILITACAO.Name = "mskDT_JULG_ATAJULGHABILITACAO"
        Me.mskDT_JULG_ATAJULGHABILITACAO.Size = New System.Drawing.Size(377, 20)
        Me.mskDT_JULG_ATAJULGHABILITACAO.TabIndex = 170
        Me.mskDT_JULG_ATAJULGHABILITACAO.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDT_JULG_ATAJULGHABILITACAO.Visible = False
        '
        'mskDT_JULG_ATAABERTURAPROPOSTA
        '
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Caption = "Data da Ata de Abertura e Julgamento das Propostas:"
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.ConsiderNullAsZero = False
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.KeyPreview = True
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Location = New System.Drawing.Point(496, 80)
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Mask = "DD/MM/YYYY"
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Name = "mskDT_JULG_ATAABERTURAPROPOSTA"
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Size = New System.Drawing.Size(345, 20)
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.TabIndex = 173
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDT_JULG_ATAABERTURAPROPOSTA.Visible = False
        '
        'mskDT_JULG_ATAJULGAMENTOPROPOSTA
        '
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Caption = "Data da Ata de Julgamento das Propostas:"
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.ConsiderNullAsZero = False
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.KeyPreview = True
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Location = New System.Drawing.Point(548, 110)
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Mask = "DD/MM/YYYY"
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Name = "mskDT_JULG_ATAJULGAMENTOPROPOSTA"
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Size = New System.Drawing.Size(293, 20)
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.TabIndex = 176
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Version = SUControls.SUMaskButton.suDateCalendar
        Me.mskDT_JULG_ATAJULGAMENTOPROPOSTA.Visible = False
        '
        'lblDT_JULG_ATAJULGAMENTOPROPOSTA
        '
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.BackColor = System.Drawing.SystemColors.Control
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.Location = New System.Drawing.Point(16, 113)
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.Name = "lblDT_JULG_ATAJULGAMENTOPROPOSTA"
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.Size = New System.Drawing.Size(353, 17)
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.TabIndex = 174
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.Text = "Há no procedimento ata de julgamento das propostas?:"
        Me.lblDT_JULG_ATAJULGAMENTOPROPOSTA.Visible = False
        '
        'lblDT_JULG_ATAABERTURAPROPOSTA
        '
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.BackColor = System.Drawing.SystemColors.Control
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.Location = New System.Drawing.Point(16, 83)
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.Name = "lblDT_JULG_ATAABERTURAPROPOSTA"
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.Size = New System.Drawing.Size(353, 17)
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.TabIndex = 171
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.Text = "Há no procedimento ata de abertura e julgamento das propostas?:"
        Me.lblDT_JULG_ATAABERTURAPROPOSTA.Visible = False
        '
        'lblDT_JULG_ATAJULGHABILITACAO
        '
        Me.lblDT_JULG_ATAJULGHABILITACAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblDT_JULG_ATAJULGHABILITACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDT_JULG_ATAJULGHABILITACAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDT_JULG_ATAJULGHABILITACAO.Location = New System.Drawing.Point(16, 51)
        Me.lblDT_JULG_ATAJULGHABILITACAO.Name = "lblDT_JULG_ATAJULGHABILITACAO"
        Me.lblDT_JULG_ATAJULGHABILITACAO.Size = New System.Drawing.Size(353, 17)
        Me.lblDT_JULG_ATAJULGHABILITACAO.TabIndex = 168
        Me.lblDT_JULG_ATAJULGHABILITACAO.Text = "Há no procedimento ata de julgamento dos documentos de habilitação?:"
        Me.lblDT_JULG_ATAJULGHABILITACAO.Visible = False
        '
        'lblDT_JULG_ATAABERTURAHABILITACAO
        '
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.BackColor = System.Drawing.SystemColors.Control
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.Location = New System.Drawing.Point(16, 19)
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.Name = "lblDT_JULG_ATAABERTURAHABILITACAO"
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.Size = New System.Drawing.Size(353, 17)
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.TabIndex = 165
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.Text = "Há no procedimento ata de abertura dos documentos da habilitação?:"
        Me.lblDT_JULG_ATAABERTURAHABILITACAO.Visible = False
        '
        'cboHouveInterposicaoRecursos
        '
        Me.cboHouveInterposicaoRecursos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHouveInterposicaoRecursos.Enabled = False
        Me.cboHouveInterposicaoRecursos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboHouveInterposicaoRecursos.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboHouveInterposicaoRecursos.Location = New System.Drawing.Point(411, 188)
        Me.cboHouveInterposicaoRecursos.Name = "cboHouveInterposicaoRecursos"
        Me.cboHouveInterposicaoRecursos.Size = New System.Drawing.Size(49, 21)
        Me.cboHouveInterposicaoRecursos.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboHouveInterposicaoRecursos.TabIndex = 182
        '
        'cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao
        '
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Location = New System.Drawing.Point(411, 88)
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Name = "cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao"
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Size = New System.Drawing.Size(49, 21)
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.TabIndex = 227
        Me.cboFL_JULG_ATAJULGAMENTOPROPOSTA_Pregao.Visible = False
        '
        'tab2_TabPage6
        '
        Me.tab2_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.tab2_TabPage6.Controls.Add(Me.SuTabAssist16)
        Me.tab2_TabPage6.Controls.Add(Me.lblProcedimentoPublicacaoHomologacao)
        Me.tab2_TabPage6.Controls.Add(Me.sbbAbas_016)
        Me.tab2_TabPage6.Controls.Add(Me.mskDtPublicacaoHomologacao)
        Me.tab2_TabPage6.Controls.Add(Me.cboProcedimentoPublicacaoHomologacao)
        Me.tab2_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab2_TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.tab2_TabPage6.Name = "tab2_TabPage6"
        Me.tab2_TabPage6.Size = New System.Drawing.Size(1001, 437)
        Me.tab2_TabPage6.TabIndex = 6
        Me.tab2_TabPage6.Text = "Homologação"
        '
        'SuTabAssist16
        '
        Me.SuTabAssist16.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist16.Location = New System.Drawing.Point(298, 324)
        Me.SuTabAssist16.Name = "SuTabAssist16"
        Me.SuTabAssist16.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist16.TabIndex = 189
        Me.SuTabAssist16.TabObject = "tab2"
        Me.SuTabAssist16.TabPage = CType(6, Short)
        '
        'lblProcedimentoPublicacaoHomologacao
        '
        Me.lblProcedimentoPublicacaoHomologacao.AutoSize = True
        Me.lblProcedimentoPublicacaoHomologacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcedimentoPublicacaoHomologacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcedimentoPublicacaoHomologacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcedimentoPublicacaoHomologacao.Location = New System.Drawing.Point(17, 76)
        Me.lblProcedimentoPublicacaoHomologacao.Name = "lblProcedimentoPublicacaoHomologacao"
        Me.lblProcedimentoPublicacaoHomologacao.Size = New System.Drawing.Size(332, 13)
        Me.lblProcedimentoPublicacaoHomologacao.TabIndex = 185
        Me.lblProcedimentoPublicacaoHomologacao.Text = "Há no procedimento comprovação da publicação da homologação? "
        Me.lblProcedimentoPublicacaoHomologacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbAbas_016
        '
        Me.sbbAbas_016.AutoSize = True
        Me.sbbAbas_016.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton22.AccessKey = "P"
        SuButtonBarButton22.Picture = CType(resources.GetObject("SuButtonBarButton22.Picture"), System.Drawing.Image)
        SuButtonBarButton22.SeparatorAfter = True
        SuButtonBarButton22.Text = "Grava Parcial"
        Me.sbbAbas_016.Buttons.Add(SuButtonBarButton22)
        Me.sbbAbas_016.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_016.KeyPreview = True
        Me.sbbAbas_016.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_016.Name = "sbbAbas_016"
        Me.sbbAbas_016.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_016.TabIndex = 184
        '
        'mskDtPublicacaoHomologacao
        '
        Me.mskDtPublicacaoHomologacao.Caption = "Data da Publicação:"
        Me.mskDtPublicacaoHomologacao.ConsiderNullAsZero = False
        Me.mskDtPublicacaoHomologacao.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDtPublicacaoHomologacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPublicacaoHomologacao.KeyPreview = True
        Me.mskDtPublicacaoHomologacao.Location = New System.Drawing.Point(243, 100)
        Me.mskDtPublicacaoHomologacao.Mask = "DD/MM/YYYY"
        Me.mskDtPublicacaoHomologacao.Name = "mskDtPublicacaoHomologacao"
        Me.mskDtPublicacaoHomologacao.Size = New System.Drawing.Size(189, 20)
        Me.mskDtPublicacaoHomologacao.TabIndex = 187
        Me.mskDtPublicacaoHomologacao.Version = SUControls.SUMaskButton.suDateCalendar
        '
        'cboProcedimentoPublicacaoHomologacao
        '
        Me.cboProcedimentoPublicacaoHomologacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcedimentoPublicacaoHomologacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProcedimentoPublicacaoHomologacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboProcedimentoPublicacaoHomologacao.Location = New System.Drawing.Point(351, 72)
        Me.cboProcedimentoPublicacaoHomologacao.Name = "cboProcedimentoPublicacaoHomologacao"
        Me.cboProcedimentoPublicacaoHomologacao.Size = New System.Drawing.Size(49, 21)
        Me.cboProcedimentoPublicacaoHomologacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboProcedimentoPublicacaoHomologacao.TabIndex = 186
        '
        'tab2_TabPage7
        '
        Me.tab2_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.tab2_TabPage7.Controls.Add(Me.SuTabAssist17)
        Me.tab2_TabPage7.Controls.Add(Me.lblProcedimentoAdjudicacao)
        Me.tab2_TabPage7.Controls.Add(Me.sbbAbas_017)
        Me.tab2_TabPage7.Controls.Add(Me.mskDtPublicacaoAdjudicacao)
        Me.tab2_TabPage7.Controls.Add(Me.cboProcedimentoAdjudicacao)
        Me.tab2_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab2_TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.tab2_TabPage7.Name = "tab2_TabPage7"
        Me.tab2_TabPage7.Size = New System.Drawing.Size(1001, 437)
        Me.tab2_TabPage7.TabIndex = 7
        Me.tab2_TabPage7.Text = "Adjudicação"
        '
        'SuTabAssist17
        '
        Me.SuTabAssist17.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist17.Location = New System.Drawing.Point(944, 330)
        Me.SuTabAssist17.Name = "SuTabAssist17"
        Me.SuTabAssist17.Size = New System.Drawing.Size(40, 13)
        Me.SuTabAssist17.TabIndex = 194
        Me.SuTabAssist17.TabObject = "tab2"
        Me.SuTabAssist17.TabPage = CType(7, Short)
        '
        'lblProcedimentoAdjudicacao
        '
        Me.lblProcedimentoAdjudicacao.AutoSize = True
        Me.lblProcedimentoAdjudicacao.BackColor = System.Drawing.SystemColors.Control
        Me.lblProcedimentoAdjudicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProcedimentoAdjudicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProcedimentoAdjudicacao.Location = New System.Drawing.Point(21, 76)
        Me.lblProcedimentoAdjudicacao.Name = "lblProcedimentoAdjudicacao"
        Me.lblProcedimentoAdjudicacao.Size = New System.Drawing.Size(327, 13)
        Me.lblProcedimentoAdjudicacao.TabIndex = 190
        Me.lblProcedimentoAdjudicacao.Text = "Há no procedimento comprovação da publicação da Adjudicação? "
        Me.lblProcedimentoAdjudicacao.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbAbas_017
        '
        Me.sbbAbas_017.AutoSize = True
        Me.sbbAbas_017.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton23.AccessKey = "P"
        SuButtonBarButton23.Picture = CType(resources.GetObject("SuButtonBarButton23.Picture"), System.Drawing.Image)
        SuButtonBarButton23.SeparatorAfter = True
        SuButtonBarButton23.Text = "Grava Parcial"
        Me.sbbAbas_017.Buttons.Add(SuButtonBarButton23)
        Me.sbbAbas_017.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbAbas_017.KeyPreview = True
        Me.sbbAbas_017.Location = New System.Drawing.Point(4, 3)
        Me.sbbAbas_017.Name = "sbbAbas_017"
        Me.sbbAbas_017.Size = New System.Drawing.Size(994, 34)
        Me.sbbAbas_017.TabIndex = 189
        '
        'mskDtPublicacaoAdjudicacao
        '
        Me.mskDtPublicacaoAdjudicacao.Caption = "Data da Publicação:"
        Me.mskDtPublicacaoAdjudicacao.ConsiderNullAsZero = False
        Me.mskDtPublicacaoAdjudicacao.DataType = SUControls.SUMaskDataType.suDTDataDiaMesAno
        Me.mskDtPublicacaoAdjudicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtPublicacaoAdjudicacao.KeyPreview = True
        Me.mskDtPublicacaoAdjudicacao.Location = New System.Drawing.Point(243, 100)
        Me.mskDtPublicacaoAdjudicacao.Mask = "DD/MM/YYYY"
        Me.mskDtPublicacaoAdjudicacao.Name = "mskDtPublicacaoAdjudicacao"
        Me.mskDtPublicacaoAdjudicacao.Size = New System.Drawing.Size(189, 20)
        Me.mskDtPublicacaoAdjudicacao.TabIndex = 192
        Me.mskDtPublicacaoAdjudicacao.Version = SUControls.SUMaskButton.suDateCalendar
        '
        'cboProcedimentoAdjudicacao
        '
        Me.cboProcedimentoAdjudicacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProcedimentoAdjudicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProcedimentoAdjudicacao.ItemDataValues = "Sim\r0\rNão\r0"
        Me.cboProcedimentoAdjudicacao.Location = New System.Drawing.Point(350, 72)
        Me.cboProcedimentoAdjudicacao.Name = "cboProcedimentoAdjudicacao"
        Me.cboProcedimentoAdjudicacao.Size = New System.Drawing.Size(49, 21)
        Me.cboProcedimentoAdjudicacao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboProcedimentoAdjudicacao.TabIndex = 191
        '
        'tab2_TabPage8
        '
        Me.tab2_TabPage8.BackColor = System.Drawing.SystemColors.Control
        Me.tab2_TabPage8.Controls.Add(Me.btnInfo)
        Me.tab2_TabPage8.Controls.Add(Me.SuTabAssist18)
        Me.tab2_TabPage8.Controls.Add(Me.lblContratacaoDireta)
        Me.tab2_TabPage8.Controls.Add(Me.lblComprovacaoEmergencia)
        Me.tab2_TabPage8.Controls.Add(Me.lblCodigoFundamentacao)
        Me.tab2_TabPage8.Controls.Add(Me.sbbAbas_018)
        Me.tab2_TabPage8.Controls.Add(Me.txtDescricaoLei)
        Me.tab2_TabPage8.Controls.Add(Me.msknrArtigo)
        Me.tab2_TabPage8.Controls.Add(Me.txtDescricaoInciso)
        Me.tab2_TabPage8.Controls.Add(Me.cboContratacaoDireta)
        Me.tab2_TabPage8.Controls.Add(Me.cboComprovacaoEmergencia)
        Me.tab2_TabPage8.Controls.Add(Me.cboCodigoFundamentacao)
        Me.tab2_TabPage8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab2_TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.tab2_TabPage8.Name = "tab2_TabPage8"
        Me.tab2_TabPage8.Size = New System.Drawing.Size(1001, 437)

    End Sub

End Class
