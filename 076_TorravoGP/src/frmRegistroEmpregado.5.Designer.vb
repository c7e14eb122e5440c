Partial Class frmRegistroEmpregado
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrRegistroEmpregado)

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()

        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.lblnrHorasNoturnasMesTrab.Location = New System.Drawing.Point(482, 249)
        Me.lblnrHorasNoturnasMesTrab.Name = "lblnrHorasNoturnasMesTrab"
        Me.lblnrHorasNoturnasMesTrab.Size = New System.Drawing.Size(77, 15)
        Me.lblnrHorasNoturnasMesTrab.TabIndex = 176
        Me.lblnrHorasNoturnasMesTrab.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1_028.AutoSize = True
        Me.Label1_028.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_028.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_028.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_028.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_028.Location = New System.Drawing.Point(482, 233)
        Me.Label1_028.Name = "Label1_028"
        Me.Label1_028.Size = New System.Drawing.Size(84, 13)
        Me.Label1_028.TabIndex = 175
        Me.Label1_028.Text = "Horas Noturnas:"
        Me.Label1_028.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbldsCedencia.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsCedencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsCedencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsCedencia.Location = New System.Drawing.Point(138, 137)
        Me.lbldsCedencia.Name = "lbldsCedencia"
        Me.lbldsCedencia.Size = New System.Drawing.Size(280, 15)
        Me.lbldsCedencia.TabIndex = 174
        Me.lblCCusto.BackColor = System.Drawing.SystemColors.Control
        Me.lblCCusto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCusto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCCusto.Location = New System.Drawing.Point(442, 167)
        Me.lblCCusto.Name = "lblCCusto"
        Me.lblCCusto.Size = New System.Drawing.Size(225, 33)
        Me.lblCCusto.TabIndex = 172
        Me.Label1_007.AutoSize = True
        Me.Label1_007.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_007.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_007.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_007.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_007.Location = New System.Drawing.Point(35, 137)
        Me.Label1_007.Name = "Label1_007"
        Me.Label1_007.Size = New System.Drawing.Size(106, 13)
        Me.Label1_007.TabIndex = 171
        Me.Label1_007.Text = "Local do Movimento:"
        Me.Label1_007.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbldsLocalContabil.BackColor = System.Drawing.SystemColors.Control
        Me.lbldsLocalContabil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsLocalContabil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsLocalContabil.Location = New System.Drawing.Point(138, 157)
        Me.lbldsLocalContabil.Name = "lbldsLocalContabil"
        Me.lbldsLocalContabil.Size = New System.Drawing.Size(279, 15)
        Me.lbldsLocalContabil.TabIndex = 170
        Me.Label1_010.AutoSize = True
        Me.Label1_010.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_010.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_010.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_010.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_010.Location = New System.Drawing.Point(65, 157)
        Me.Label1_010.Name = "Label1_010"
        Me.Label1_010.Size = New System.Drawing.Size(77, 13)
        Me.Label1_010.TabIndex = 169
        Me.Label1_010.Text = "Local Contábil:"
        Me.Label1_010.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1_015.AutoSize = True
        Me.Label1_015.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_015.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_015.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_015.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_015.Location = New System.Drawing.Point(16, 58)
        Me.Label1_015.Name = "Label1_015"
        Me.Label1_015.Size = New System.Drawing.Size(123, 13)
        Me.Label1_015.TabIndex = 168
        Me.Label1_015.Text = "Organograma (Principal):"
        Me.Label1_015.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1_018.AutoSize = True
        Me.Label1_018.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_018.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_018.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_018.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_018.Location = New System.Drawing.Point(442, 153)
        Me.Label1_018.Name = "Label1_018"
        Me.Label1_018.Size = New System.Drawing.Size(86, 13)
        Me.Label1_018.TabIndex = 167
        Me.Label1_018.Text = "Centro de Custo:"
        Me.Label1_018.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1_027.AutoSize = True
        Me.Label1_027.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_027.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_027.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_027.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_027.Location = New System.Drawing.Point(423, 233)
        Me.Label1_027.Name = "Label1_027"
        Me.Label1_027.Size = New System.Drawing.Size(61, 13)
        Me.Label1_027.TabIndex = 166
        Me.Label1_027.Text = "Horas Mês:"
        Me.Label1_027.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblHorasMensalTrabalho.BackColor = System.Drawing.SystemColors.Control
        Me.lblHorasMensalTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHorasMensalTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHorasMensalTrabalho.Location = New System.Drawing.Point(419, 249)
        Me.lblHorasMensalTrabalho.Name = "lblHorasMensalTrabalho"
        Me.lblHorasMensalTrabalho.Size = New System.Drawing.Size(58, 15)
        Me.lblHorasMensalTrabalho.TabIndex = 165
        Me.lblHorasMensalTrabalho.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblHorasMensalRepouso.BackColor = System.Drawing.SystemColors.Control
        Me.lblHorasMensalRepouso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHorasMensalRepouso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHorasMensalRepouso.Location = New System.Drawing.Point(419, 269)
        Me.lblHorasMensalRepouso.Name = "lblHorasMensalRepouso"
        Me.lblHorasMensalRepouso.Size = New System.Drawing.Size(58, 15)
        Me.lblHorasMensalRepouso.TabIndex = 164
        Me.lblHorasMensalRepouso.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.SSTab1_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage5.Controls.Add(Me.Frame6)
        Me.SSTab1_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage5.Name = "SSTab1_TabPage5"
        Me.SSTab1_TabPage5.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage5.TabIndex = 5
        Me.SSTab1_TabPage5.Text = "Anexo-1"
        Me.Frame6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Frame6.BackColor = System.Drawing.SystemColors.Control
        Me.Frame6.Controls.Add(Me.SuTabAssist6)
        Me.Frame6.Controls.Add(Me.chkinConcedeAdtoSalario)
        Me.Frame6.Controls.Add(Me.chkIn13Sal)
        Me.Frame6.Controls.Add(Me.chkInFerias)
        Me.Frame6.Controls.Add(Me.chkInRais)
        Me.Frame6.Controls.Add(Me.chkInIR)
        Me.Frame6.Controls.Add(Me.chkGeraNrFichaRegistro)
        Me.Frame6.Controls.Add(Me.cboContrSindical)
        Me.Frame6.Controls.Add(Me.ChkParticipaCIPA)
        Me.Frame6.Controls.Add(Me.chkInCartaoPonto)
        Me.Frame6.Controls.Add(Me.chkInFolhaPonto)
        Me.Frame6.Controls.Add(Me.chkin14Sal)
        Me.Frame6.Controls.Add(Me.txtnrInscricaoConcurso)
        Me.Frame6.Controls.Add(Me.txtDsConselhoRegional)
        Me.Frame6.Controls.Add(Me.txtSqCartaoPonto)
        Me.Frame6.Controls.Add(Me.TxtDsCargoCipa)
        Me.Frame6.Controls.Add(Me.mskCdSindicato)
        Me.Frame6.Controls.Add(Me.txtNrFichaRegistro)
        Me.Frame6.Controls.Add(Me.mskNrCI)
        Me.Frame6.Controls.Add(Me.mskdtFimCipa)
        Me.Frame6.Controls.Add(Me.mskdtInicioCipa)
        Me.Frame6.Controls.Add(Me.mskCdTipoFerias)
        Me.Frame6.Controls.Add(Me.mskDtUltPerFerGoz)
        Me.Frame6.Controls.Add(Me.txtPcAdiantSalario)
        Me.Frame6.Controls.Add(Me.txtAnosAposent)
        Me.Frame6.Controls.Add(Me.mskcdAgenteNocivo)
        Me.Frame6.Controls.Add(Me.TxtPcInsalubridade)
        Me.Frame6.Controls.Add(Me.TxtPcPericulosidade)
        Me.Frame6.Controls.Add(Me.TxtPcSat)
        Me.Frame6.Controls.Add(Me.mskcdTabelaIRRF)
        Me.Frame6.Controls.Add(Me.ocxdtInicioPeriodo13s)
        Me.Frame6.Controls.Add(Me.Label1_012)
        Me.Frame6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame6.Location = New System.Drawing.Point(4, 3)
        Me.Frame6.Name = "Frame6"
        Me.Frame6.Size = New System.Drawing.Size(993, 524)
        Me.Frame6.TabIndex = 83
        Me.SuTabAssist6.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist6.Location = New System.Drawing.Point(889, 474)
        Me.SuTabAssist6.Name = "SuTabAssist6"
        Me.SuTabAssist6.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist6.TabIndex = 113
        Me.SuTabAssist6.TabObject = "SSTab1"
        Me.SuTabAssist6.TabPage = CType(5, Short)
        Me.chkinConcedeAdtoSalario.BackColor = System.Drawing.SystemColors.Control
        Me.chkinConcedeAdtoSalario.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkinConcedeAdtoSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkinConcedeAdtoSalario.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkinConcedeAdtoSalario.Location = New System.Drawing.Point(528, 192)
        Me.chkinConcedeAdtoSalario.Name = "chkinConcedeAdtoSalario"
        Me.chkinConcedeAdtoSalario.Size = New System.Drawing.Size(207, 18)
        Me.chkinConcedeAdtoSalario.TabIndex = 106
        Me.chkinConcedeAdtoSalario.Text = "Concede Adiantamento de Salário(&2):"
        Me.chkinConcedeAdtoSalario.UseVisualStyleBackColor = False
        Me.chkIn13Sal.BackColor = System.Drawing.SystemColors.Control
        Me.chkIn13Sal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIn13Sal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIn13Sal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIn13Sal.Location = New System.Drawing.Point(40, 194)
        Me.chkIn13Sal.Name = "chkIn13Sal"
        Me.chkIn13Sal.Size = New System.Drawing.Size(131, 18)
        Me.chkIn13Sal.TabIndex = 104
        Me.chkIn13Sal.Text = "Concede 1&3º Salário:"
        Me.chkIn13Sal.UseVisualStyleBackColor = False
        Me.chkInFerias.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFerias.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFerias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFerias.Location = New System.Drawing.Point(50, 172)
        Me.chkInFerias.Name = "chkInFerias"
        Me.chkInFerias.Size = New System.Drawing.Size(121, 18)
        Me.chkInFerias.TabIndex = 101
        Me.chkInFerias.Text = "Concede Férias(&K):"
        Me.chkInFerias.UseVisualStyleBackColor = False
        Me.chkInRais.BackColor = System.Drawing.SystemColors.Control
        Me.chkInRais.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInRais.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInRais.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInRais.Location = New System.Drawing.Point(598, 146)
        Me.chkInRais.Name = "chkInRais"
        Me.chkInRais.Size = New System.Drawing.Size(137, 18)
        Me.chkInRais.TabIndex = 100
        Me.chkInRais.Text = "Relaciona na RAIS(&Y):"
        Me.chkInRais.UseVisualStyleBackColor = False
        Me.chkInIR.BackColor = System.Drawing.SystemColors.Control
        Me.chkInIR.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInIR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInIR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInIR.Location = New System.Drawing.Point(64, 126)
        Me.chkInIR.Name = "chkInIR"
        Me.chkInIR.Size = New System.Drawing.Size(107, 18)
        Me.chkInIR.TabIndex = 95
        Me.chkInIR.Text = "Descont&a IRRF:"
        Me.chkInIR.UseVisualStyleBackColor = False
        Me.chkGeraNrFichaRegistro.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraNrFichaRegistro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkGeraNrFichaRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraNrFichaRegistro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraNrFichaRegistro.Location = New System.Drawing.Point(28, 150)
        Me.chkGeraNrFichaRegistro.Name = "chkGeraNrFichaRegistro"
        Me.chkGeraNrFichaRegistro.Size = New System.Drawing.Size(143, 18)
        Me.chkGeraNrFichaRegistro.TabIndex = 98
        Me.chkGeraNrFichaRegistro.Text = "Gera &Ficha de Registro:"
        Me.chkGeraNrFichaRegistro.UseVisualStyleBackColor = False
        Me.cboContrSindical.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboContrSindical.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboContrSindical.Location = New System.Drawing.Point(157, 56)
        Me.cboContrSindical.Name = "cboContrSindical"
        Me.cboContrSindical.Size = New System.Drawing.Size(141, 21)
        Me.cboContrSindical.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboContrSindical.TabIndex = 86
        Me.ChkParticipaCIPA.BackColor = System.Drawing.SystemColors.Control
        Me.ChkParticipaCIPA.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkParticipaCIPA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkParticipaCIPA.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkParticipaCIPA.Location = New System.Drawing.Point(39, 104)
        Me.ChkParticipaCIPA.Name = "ChkParticipaCIPA"
        Me.ChkParticipaCIPA.Size = New System.Drawing.Size(132, 18)
        Me.ChkParticipaCIPA.TabIndex = 91
        Me.ChkParticipaCIPA.Text = "Participa da CIPA(&J):"
        Me.ChkParticipaCIPA.UseVisualStyleBackColor = False
        Me.chkInCartaoPonto.BackColor = System.Drawing.SystemColors.Control
        Me.chkInCartaoPonto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInCartaoPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInCartaoPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInCartaoPonto.Location = New System.Drawing.Point(305, 83)
        Me.chkInCartaoPonto.Name = "chkInCartaoPonto"
        Me.chkInCartaoPonto.Size = New System.Drawing.Size(135, 18)
        Me.chkInCartaoPonto.TabIndex = 89
        Me.chkInCartaoPonto.Text = "Usa Cartão Ponto(&0):"
        Me.chkInCartaoPonto.UseVisualStyleBackColor = False
        Me.chkInFolhaPonto.BackColor = System.Drawing.SystemColors.Control
        Me.chkInFolhaPonto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkInFolhaPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInFolhaPonto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInFolhaPonto.Location = New System.Drawing.Point(55, 83)
        Me.chkInFolhaPonto.Name = "chkInFolhaPonto"
        Me.chkInFolhaPonto.Size = New System.Drawing.Size(116, 18)
        Me.chkInFolhaPonto.TabIndex = 88
        Me.chkInFolhaPonto.Text = "Usa Fol&ha Ponto:"
        Me.chkInFolhaPonto.UseVisualStyleBackColor = False
        Me.chkin14Sal.BackColor = System.Drawing.SystemColors.Control
        Me.chkin14Sal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkin14Sal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkin14Sal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkin14Sal.Location = New System.Drawing.Point(603, 126)
        Me.chkin14Sal.Name = "chkin14Sal"
        Me.chkin14Sal.Size = New System.Drawing.Size(132, 18)
        Me.chkin14Sal.TabIndex = 97
        Me.chkin14Sal.Text = "Concede 1&4º Salário:"
        Me.chkin14Sal.UseVisualStyleBackColor = False
        Me.txtnrInscricaoConcurso.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtnrInscricaoConcurso.Caption = "Número do Conselho Regional:"
        Me.txtnrInscricaoConcurso.ConsiderNullAsZero = False
        Me.txtnrInscricaoConcurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnrInscricaoConcurso.KeyPreview = True
        Me.txtnrInscricaoConcurso.Location = New System.Drawing.Point(565, 34)
        Me.txtnrInscricaoConcurso.MaxLength = 20
        Me.txtnrInscricaoConcurso.Name = "txtnrInscricaoConcurso"
        Me.txtnrInscricaoConcurso.Size = New System.Drawing.Size(283, 20)
        Me.txtnrInscricaoConcurso.TabIndex = 85
        Me.txtDsConselhoRegional.Caption = "Conselho Regional:"
        Me.txtDsConselhoRegional.ConsiderNullAsZero = False
        Me.txtDsConselhoRegional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDsConselhoRegional.KeyPreview = True
        Me.txtDsConselhoRegional.Location = New System.Drawing.Point(57, 33)
        Me.txtDsConselhoRegional.MaxLength = 10
        Me.txtDsConselhoRegional.Name = "txtDsConselhoRegional"
        Me.txtDsConselhoRegional.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtDsConselhoRegional.Size = New System.Drawing.Size(198, 20)
        Me.txtDsConselhoRegional.StringCase = CType(2, SUControls.SUMaskStringCase)
        Me.txtDsConselhoRegional.TabIndex = 84
        Me.txtSqCartaoPonto.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtSqCartaoPonto.Caption = "Número do Cartão:"
        Me.txtSqCartaoPonto.ConsiderNullAsZero = False
        Me.txtSqCartaoPonto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSqCartaoPonto.KeyPreview = True
        Me.txtSqCartaoPonto.Location = New System.Drawing.Point(621, 79)
        Me.txtSqCartaoPonto.MaxLength = 12
        Me.txtSqCartaoPonto.Name = "txtSqCartaoPonto"
        Me.txtSqCartaoPonto.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtSqCartaoPonto.Size = New System.Drawing.Size(195, 20)
        Me.txtSqCartaoPonto.TabIndex = 90
        Me.TxtDsCargoCipa.Caption = "Cargo na CIPA:"
        Me.TxtDsCargoCipa.ConsiderNullAsZero = False
        Me.TxtDsCargoCipa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDsCargoCipa.KeyPreview = True
        Me.TxtDsCargoCipa.Location = New System.Drawing.Point(232, 101)
        Me.TxtDsCargoCipa.MaxLength = 20
        Me.TxtDsCargoCipa.Name = "TxtDsCargoCipa"
        Me.TxtDsCargoCipa.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.TxtDsCargoCipa.Size = New System.Drawing.Size(225, 20)
        Me.TxtDsCargoCipa.TabIndex = 92
        Me.mskCdSindicato.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskCdSindicato.Caption = "Sindicato:"
        Me.mskCdSindicato.ConsiderNullAsZero = False
        Me.mskCdSindicato.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskCdSindicato.DescriptionLength = 29
        Me.mskCdSindicato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdSindicato.HelpButton = True
        Me.mskCdSindicato.KeyPreview = True
        Me.mskCdSindicato.Location = New System.Drawing.Point(101, 8)
        Me.mskCdSindicato.Mask = "#0"
        Me.mskCdSindicato.Name = "mskCdSindicato"
        Me.mskCdSindicato.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskCdSindicato.Size = New System.Drawing.Size(423, 20)
        Me.mskCdSindicato.TabIndex = 83
        Me.txtNrFichaRegistro.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtNrFichaRegistro.Caption = "Número da Ficha de Registro:"
        Me.txtNrFichaRegistro.ConsiderNullAsZero = False
        Me.txtNrFichaRegistro.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtNrFichaRegistro.Enabled = False
        Me.txtNrFichaRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNrFichaRegistro.HelpButton = True
        Me.txtNrFichaRegistro.KeyPreview = True
        Me.txtNrFichaRegistro.Location = New System.Drawing.Point(207, 146)
        Me.txtNrFichaRegistro.Mask = "#########0"
        Me.txtNrFichaRegistro.Name = "txtNrFichaRegistro"
        Me.txtNrFichaRegistro.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtNrFichaRegistro.Size = New System.Drawing.Size(249, 20)
        Me.txtNrFichaRegistro.TabIndex = 99
        Me.mskNrCI.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskNrCI.Caption = "Contribuinte Individual do INSS (C.I.):"
        Me.mskNrCI.ConsiderNullAsZero = False
        Me.mskNrCI.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskNrCI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrCI.KeyPreview = True
        Me.mskNrCI.Location = New System.Drawing.Point(537, 57)
        Me.mskNrCI.Mask = "##########0"
        Me.mskNrCI.Name = "mskNrCI"
        Me.mskNrCI.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskNrCI.Size = New System.Drawing.Size(279, 20)
        Me.mskNrCI.TabIndex = 87
        Me.mskdtFimCipa.Caption = "Até:"
        Me.mskdtFimCipa.ConsiderNullAsZero = False
        Me.mskdtFimCipa.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtFimCipa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFimCipa.KeyPreview = True
        Me.mskdtFimCipa.Location = New System.Drawing.Point(693, 101)
        Me.mskdtFimCipa.Mask = "DD/MM/YYYY"
        Me.mskdtFimCipa.Name = "mskdtFimCipa"
        Me.mskdtFimCipa.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtFimCipa.Size = New System.Drawing.Size(111, 20)
        Me.mskdtFimCipa.TabIndex = 94
        Me.mskdtInicioCipa.Caption = "De:"
        Me.mskdtInicioCipa.ConsiderNullAsZero = False
        Me.mskdtInicioCipa.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtInicioCipa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicioCipa.KeyPreview = True
        Me.mskdtInicioCipa.Location = New System.Drawing.Point(581, 101)
        Me.mskdtInicioCipa.Mask = "DD/MM/YYYY"
        Me.mskdtInicioCipa.Name = "mskdtInicioCipa"
        Me.mskdtInicioCipa.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtInicioCipa.Size = New System.Drawing.Size(111, 20)
        Me.mskdtInicioCipa.TabIndex = 93
        Me.mskCdTipoFerias.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskCdTipoFerias.Caption = "Tipo de Férias:"
        Me.mskCdTipoFerias.ConsiderNullAsZero = False
        Me.mskCdTipoFerias.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskCdTipoFerias.DescriptionLength = 12
        Me.mskCdTipoFerias.Enabled = False
        Me.mskCdTipoFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdTipoFerias.HelpButton = True
        Me.mskCdTipoFerias.KeyPreview = True
        Me.mskCdTipoFerias.Location = New System.Drawing.Point(280, 168)
        Me.mskCdTipoFerias.Mask = "##"
        Me.mskCdTipoFerias.Name = "mskCdTipoFerias"
        Me.mskCdTipoFerias.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskCdTipoFerias.Size = New System.Drawing.Size(260, 20)
        Me.mskCdTipoFerias.TabIndex = 102
        Me.mskDtUltPerFerGoz.Caption = "Início do Período:"
        Me.mskDtUltPerFerGoz.ConsiderNullAsZero = False
        Me.mskDtUltPerFerGoz.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtUltPerFerGoz.Enabled = False
        Me.mskDtUltPerFerGoz.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtUltPerFerGoz.KeyPreview = True
        Me.mskDtUltPerFerGoz.Location = New System.Drawing.Point(625, 166)
        Me.mskDtUltPerFerGoz.Mask = "DD/MM/YYYY"
        Me.mskDtUltPerFerGoz.Name = "mskDtUltPerFerGoz"
        Me.mskDtUltPerFerGoz.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtUltPerFerGoz.Size = New System.Drawing.Size(179, 20)
        Me.mskDtUltPerFerGoz.TabIndex = 103
        Me.txtPcAdiantSalario.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtPcAdiantSalario.Caption = "% Adiantamento:"
        Me.txtPcAdiantSalario.ConsiderNullAsZero = False
        Me.txtPcAdiantSalario.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtPcAdiantSalario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPcAdiantSalario.KeyPreview = True
        Me.txtPcAdiantSalario.Location = New System.Drawing.Point(69, 214)
        Me.txtPcAdiantSalario.Mask = "##0,00"
        Me.txtPcAdiantSalario.Name = "txtPcAdiantSalario"
        Me.txtPcAdiantSalario.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtPcAdiantSalario.Size = New System.Drawing.Size(132, 20)
        Me.txtPcAdiantSalario.TabIndex = 107
        Me.txtAnosAposent.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.txtAnosAposent.Caption = "Anos para Aposentadoria:"
        Me.txtAnosAposent.ConsiderNullAsZero = False
        Me.txtAnosAposent.DataType = CType(1, SUControls.SUMaskDataType)
        Me.txtAnosAposent.Enabled = False
        Me.txtAnosAposent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnosAposent.KeyPreview = True
        Me.txtAnosAposent.Location = New System.Drawing.Point(590, 280)
        Me.txtAnosAposent.Mask = "#0,00"
        Me.txtAnosAposent.Name = "txtAnosAposent"
        Me.txtAnosAposent.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.txtAnosAposent.Size = New System.Drawing.Size(175, 20)
        Me.txtAnosAposent.TabIndex = 112
        Me.mskcdAgenteNocivo.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdAgenteNocivo.Caption = "Agente Nocivo:"
        Me.mskcdAgenteNocivo.ConsiderNullAsZero = False
        Me.mskcdAgenteNocivo.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdAgenteNocivo.DescriptionLength = 30
        Me.mskcdAgenteNocivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAgenteNocivo.HelpButton = True
        Me.mskcdAgenteNocivo.KeyPreview = True
        Me.mskcdAgenteNocivo.Location = New System.Drawing.Point(72, 237)
        Me.mskcdAgenteNocivo.Mask = "##0"
        Me.mskcdAgenteNocivo.Name = "mskcdAgenteNocivo"
        Me.mskcdAgenteNocivo.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdAgenteNocivo.Size = New System.Drawing.Size(469, 20)
        Me.mskcdAgenteNocivo.TabIndex = 108
        Me.TxtPcInsalubridade.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtPcInsalubridade.Caption = "% Insalubridade:"
        Me.TxtPcInsalubridade.ConsiderNullAsZero = False
        Me.TxtPcInsalubridade.DataType = CType(1, SUControls.SUMaskDataType)
        Me.TxtPcInsalubridade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPcInsalubridade.KeyPreview = True
        Me.TxtPcInsalubridade.Location = New System.Drawing.Point(307, 284)
        Me.TxtPcInsalubridade.Mask = "#0,00"
        Me.TxtPcInsalubridade.Name = "TxtPcInsalubridade"
        Me.TxtPcInsalubridade.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.TxtPcInsalubridade.Size = New System.Drawing.Size(131, 20)
        Me.TxtPcInsalubridade.TabIndex = 111
        Me.TxtPcPericulosidade.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtPcPericulosidade.Caption = "% Periculosidade:"
        Me.TxtPcPericulosidade.ConsiderNullAsZero = False
        Me.TxtPcPericulosidade.DataType = CType(1, SUControls.SUMaskDataType)
        Me.TxtPcPericulosidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPcPericulosidade.KeyPreview = True
        Me.TxtPcPericulosidade.Location = New System.Drawing.Point(63, 284)
        Me.TxtPcPericulosidade.Mask = "#0,00"
        Me.TxtPcPericulosidade.Name = "TxtPcPericulosidade"
        Me.TxtPcPericulosidade.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.TxtPcPericulosidade.Size = New System.Drawing.Size(134, 20)
        Me.TxtPcPericulosidade.TabIndex = 110
        Me.TxtPcSat.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.TxtPcSat.Caption = "% SAT:"
        Me.TxtPcSat.ConsiderNullAsZero = False
        Me.TxtPcSat.DataType = CType(1, SUControls.SUMaskDataType)
        Me.TxtPcSat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtPcSat.KeyPreview = True
        Me.TxtPcSat.Location = New System.Drawing.Point(111, 261)
        Me.TxtPcSat.Mask = "#0,00"
        Me.TxtPcSat.Name = "TxtPcSat"
        Me.TxtPcSat.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.TxtPcSat.Size = New System.Drawing.Size(87, 20)
        Me.TxtPcSat.TabIndex = 109
        Me.mskcdTabelaIRRF.Alignment = CType(1, SUControls.SUMaskAlignment)
        Me.mskcdTabelaIRRF.Caption = "Código da Tabela IRRF:"
        Me.mskcdTabelaIRRF.ConsiderNullAsZero = False
        Me.mskcdTabelaIRRF.DataType = CType(1, SUControls.SUMaskDataType)
        Me.mskcdTabelaIRRF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTabelaIRRF.HelpButton = True
        Me.mskcdTabelaIRRF.KeyPreview = True
        Me.mskcdTabelaIRRF.Location = New System.Drawing.Point(236, 122)
        Me.mskcdTabelaIRRF.Mask = "###"
        Me.mskcdTabelaIRRF.Name = "mskcdTabelaIRRF"
        Me.mskcdTabelaIRRF.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskcdTabelaIRRF.Size = New System.Drawing.Size(176, 20)
        Me.mskcdTabelaIRRF.TabIndex = 96
        Me.ocxdtInicioPeriodo13s.Caption = "Início do Período:"
        Me.ocxdtInicioPeriodo13s.ConsiderNullAsZero = False
        Me.ocxdtInicioPeriodo13s.DataType = CType(2, SUControls.SUMaskDataType)
        Me.ocxdtInicioPeriodo13s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxdtInicioPeriodo13s.KeyPreview = True
        Me.ocxdtInicioPeriodo13s.Location = New System.Drawing.Point(264, 192)
        Me.ocxdtInicioPeriodo13s.Mask = "DD/MM/YYYY"
        Me.ocxdtInicioPeriodo13s.Name = "ocxdtInicioPeriodo13s"
        Me.ocxdtInicioPeriodo13s.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.ocxdtInicioPeriodo13s.Size = New System.Drawing.Size(179, 20)
        Me.ocxdtInicioPeriodo13s.TabIndex = 105
        Me.Label1_012.AutoSize = True
        Me.Label1_012.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_012.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_012.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_012.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_012.Location = New System.Drawing.Point(46, 59)
        Me.Label1_012.Name = "Label1_012"
        Me.Label1_012.Size = New System.Drawing.Size(109, 13)
        Me.Label1_012.TabIndex = 185
        Me.Label1_012.Text = "Contribuição Sindical:"
        Me.Label1_012.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.SSTab1_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage6.Controls.Add(Me.Frame7)
        Me.SSTab1_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage6.Name = "SSTab1_TabPage6"
        Me.SSTab1_TabPage6.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage6.TabIndex = 6
        Me.SSTab1_TabPage6.Text = "Banco"
        Me.Frame7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Frame7.BackColor = System.Drawing.SystemColors.Control
        Me.Frame7.Controls.Add(Me.SuTabAssist7)
        Me.Frame7.Controls.Add(Me.trgBancos)
        Me.Frame7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame7.Location = New System.Drawing.Point(4, 3)
        Me.Frame7.Name = "Frame7"
        Me.Frame7.Size = New System.Drawing.Size(993, 524)
        Me.Frame7.TabIndex = 113
        Me.SuTabAssist7.BackColor = System.Drawing.SystemColors.ControlDark
        Me.SuTabAssist7.Location = New System.Drawing.Point(816, 504)
        Me.SuTabAssist7.Name = "SuTabAssist7"
        Me.SuTabAssist7.Size = New System.Drawing.Size(58, 13)
        Me.SuTabAssist7.TabIndex = 114
        Me.SuTabAssist7.TabObject = "SSTab1"
        Me.SuTabAssist7.TabPage = CType(6, Short)
        Me.trgBancos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trgBancos.AutoRedraw = True
        Me.trgBancos.Editable = True
        Me.trgBancos.FillStyle = Global.VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgBancos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgBancos.KeyPreview = True
        SUGridColumn1.Alignment = CType(1, SUControls.SUGridAlignment)
        SUGridColumn1.FetchAttributes = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.Width = 26
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Alignment = CType(1, SUControls.SUGridAlignment)
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Código"
        SUGridColumn2.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.LeaveIfZero = True
        SUGridColumn2.Length = 12
        SUGridColumn2.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.Width = 18
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Alignment = CType(0, SUControls.SUGridAlignment)
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.HeaderAlign = CType(0, SUControls.SUGridAlignment)
        SUGridColumn3.Length = 20
        SUGridColumn3.Scrollbar = CType(0, SUControls.SUGridScrollBar)
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.Width = 37
        SUGridColumn3.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        Me.trgBancos.Layouts.Add(SUGridLayout1)
        Me.trgBancos.LineInsertType = CType(0, SUControls.SUGridLineInsertType)
        Me.trgBancos.Location = New System.Drawing.Point(0, 0)
        Me.trgBancos.Name = "trgBancos"
        Me.trgBancos.RemoveEmptyRowOnExit = True
        Me.trgBancos.Size = New System.Drawing.Size(993, 502)
        Me.trgBancos.TabIndex = 113
        Me.SSTab1_TabPage7.BackColor = System.Drawing.SystemColors.Control
        Me.SSTab1_TabPage7.Controls.Add(Me.Frame8)
        Me.SSTab1_TabPage7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1_TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.SSTab1_TabPage7.Name = "SSTab1_TabPage7"
        Me.SSTab1_TabPage7.Size = New System.Drawing.Size(1000, 530)
        Me.SSTab1_TabPage7.TabIndex = 7
        Me.SSTab1_TabPage7.Text = "Aposentado"
        Me.Frame8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Frame8.BackColor = System.Drawing.SystemColors.Control
        Me.Frame8.Controls.Add(Me.mskDtRecIncapacidade)
        Me.Frame8.Controls.Add(Me.cmbPossuiIncapacidade)
        Me.Frame8.Controls.Add(Me.SuLabel2)
        Me.Frame8.Controls.Add(Me.SuTabAssist8)
        Me.Frame8.Controls.Add(Me.frmOrigem)
        Me.Frame8.Controls.Add(Me.cmdAtoLegal_003)
        Me.Frame8.Controls.Add(Me.mskcdTipoAposentadoria)
        Me.Frame8.Controls.Add(Me.mskDtAposentadoria)
        Me.Frame8.Controls.Add(Me.txtObsAposent)
        Me.Frame8.Controls.Add(Me.frmMolestia)
        Me.Frame8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame8.Location = New System.Drawing.Point(4, 3)
        Me.Frame8.Name = "Frame8"
        Me.Frame8.Size = New System.Drawing.Size(993, 525)
        Me.Frame8.TabIndex = 134
        Me.mskDtRecIncapacidade.Caption = "Data do Reconhecimento da Incapacidade:"
        Me.mskDtRecIncapacidade.ConsiderNullAsZero = False
        Me.mskDtRecIncapacidade.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskDtRecIncapacidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRecIncapacidade.KeyPreview = True
        Me.mskDtRecIncapacidade.Location = New System.Drawing.Point(408, 59)
        Me.mskDtRecIncapacidade.Mask = "DD/MM/YYYY"
        Me.mskDtRecIncapacidade.Name = "mskDtRecIncapacidade"
        Me.mskDtRecIncapacidade.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskDtRecIncapacidade.Size = New System.Drawing.Size(312, 25)
        Me.mskDtRecIncapacidade.TabIndex = 205
        Me.cmbPossuiIncapacidade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPossuiIncapacidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPossuiIncapacidade.Location = New System.Drawing.Point(210, 79)
        Me.cmbPossuiIncapacidade.Name = "cmbPossuiIncapacidade"
        Me.cmbPossuiIncapacidade.Size = New System.Drawing.Size(75, 21)
        Me.cmbPossuiIncapacidade.Style = Global.VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cmbPossuiIncapacidade.TabIndex = 204
        Me.SuLabel2.AutoSize = True
        Me.SuLabel2.BackColor = System.Drawing.SystemColors.Control
        Me.SuLabel2.BackStyle = Global.VBLibrary.VB6BackStyleConstants.Transparent
        Me.SuLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SuLabel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SuLabel2.Location = New System.Drawing.Point(56, 82)
        Me.SuLabel2.Name = "SuLabel2"
        Me.SuLabel2.Size = New System.Drawing.Size(150, 13)
        Me.SuLabel2.TabIndex = 203
        Me.SuLabel2.Text = "Possui Incapacidade Laboral: "
        Me.SuLabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
    End Sub

End Class
