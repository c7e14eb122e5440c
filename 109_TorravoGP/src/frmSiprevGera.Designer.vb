Partial Friend Class frmSiprevGera
    Inherits frmBase
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSiprevGera))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.Frame3D1_002 = New SUControls.SUFrame()
        Me.chkTempos = New SUControls.SUCheckBox()
        Me.chkCarreiras = New SUControls.SUCheckBox()
        Me.chkServidor2 = New SUControls.SUCheckBox()
        Me.chkPlano = New SUControls.SUCheckBox()
        Me.chkRemuneracao = New SUControls.SUCheckBox()
        Me.chkdependente = New SUControls.SUCheckBox()
        Me.chkVinculo = New SUControls.SUCheckBox()
        Me.chkServidor = New SUControls.SUCheckBox()
        Me.chkOrgao = New SUControls.SUCheckBox()
        Me.chkCargo = New SUControls.SUCheckBox()
        Me.Frame3D1_001 = New SUControls.SUFrame()
        Me.cboTipoRemessa = New SUControls.SUComboBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label7_011 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblComum_001 = New SUControls.SULabel()
        Me.Frame3D1_002.SuspendLayout()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center_Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(25, 302)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Stretch
        Me.pnlAviso.Size = New System.Drawing.Size(327, 21)
        Me.pnlAviso.TabIndex = 14
        Me.pnlAviso.Text = "Aguarde... Gerando Arquivos para Siprev"
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(352, 301)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 12
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'Frame3D1_002
        '
        Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_002.Controls.Add(Me.chkTempos)
        Me.Frame3D1_002.Controls.Add(Me.chkCarreiras)
        Me.Frame3D1_002.Controls.Add(Me.chkServidor2)
        Me.Frame3D1_002.Controls.Add(Me.chkPlano)
        Me.Frame3D1_002.Controls.Add(Me.chkRemuneracao)
        Me.Frame3D1_002.Controls.Add(Me.chkdependente)
        Me.Frame3D1_002.Controls.Add(Me.chkVinculo)
        Me.Frame3D1_002.Controls.Add(Me.chkServidor)
        Me.Frame3D1_002.Controls.Add(Me.chkOrgao)
        Me.Frame3D1_002.Controls.Add(Me.chkCargo)
        Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_002.Location = New System.Drawing.Point(10, 129)
        Me.Frame3D1_002.Name = "Frame3D1_002"
        Me.Frame3D1_002.Size = New System.Drawing.Size(402, 123)
        Me.Frame3D1_002.TabIndex = 2
        Me.Frame3D1_002.TabStop = False
        Me.Frame3D1_002.Text = "Gera Arquivos"
        '
        'chkTempos
        '
        Me.chkTempos.BackColor = System.Drawing.SystemColors.Control
        Me.chkTempos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTempos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTempos.Location = New System.Drawing.Point(212, 104)
        Me.chkTempos.Name = "chkTempos"
        Me.chkTempos.Size = New System.Drawing.Size(151, 18)
        Me.chkTempos.TabIndex = 10
        Me.chkTempos.Text = "&Tempos (TMP)"
        Me.chkTempos.UseVisualStyleBackColor = False
        '
        'chkCarreiras
        '
        Me.chkCarreiras.BackColor = System.Drawing.SystemColors.Control
        Me.chkCarreiras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCarreiras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCarreiras.Location = New System.Drawing.Point(22, 40)
        Me.chkCarreiras.Name = "chkCarreiras"
        Me.chkCarreiras.Size = New System.Drawing.Size(151, 18)
        Me.chkCarreiras.TabIndex = 15
        Me.chkCarreiras.Text = "&Carreiras (CRR)"
        Me.chkCarreiras.UseVisualStyleBackColor = False
        '
        'chkServidor2
        '
        Me.chkServidor2.BackColor = System.Drawing.SystemColors.Control
        Me.chkServidor2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkServidor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkServidor2.Location = New System.Drawing.Point(212, 40)
        Me.chkServidor2.Name = "chkServidor2"
        Me.chkServidor2.Size = New System.Drawing.Size(155, 18)
        Me.chkServidor2.TabIndex = 7
        Me.chkServidor2.Text = "&Servidor/Órgão (SR2)"
        Me.chkServidor2.UseVisualStyleBackColor = False
        '
        'chkPlano
        '
        Me.chkPlano.BackColor = System.Drawing.SystemColors.Control
        Me.chkPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPlano.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPlano.Location = New System.Drawing.Point(22, 83)
        Me.chkPlano.Name = "chkPlano"
        Me.chkPlano.Size = New System.Drawing.Size(106, 18)
        Me.chkPlano.TabIndex = 4
        Me.chkPlano.Text = "&Plano (PLN)"
        Me.chkPlano.UseVisualStyleBackColor = False
        '
        'chkRemuneracao
        '
        Me.chkRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.chkRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRemuneracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRemuneracao.Location = New System.Drawing.Point(212, 83)
        Me.chkRemuneracao.Name = "chkRemuneracao"
        Me.chkRemuneracao.Size = New System.Drawing.Size(151, 18)
        Me.chkRemuneracao.TabIndex = 9
        Me.chkRemuneracao.Text = "&Remuneração (CPV)"
        Me.chkRemuneracao.UseVisualStyleBackColor = False
        '
        'chkdependente
        '
        Me.chkdependente.BackColor = System.Drawing.SystemColors.Control
        Me.chkdependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkdependente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkdependente.Location = New System.Drawing.Point(212, 60)
        Me.chkdependente.Name = "chkdependente"
        Me.chkdependente.Size = New System.Drawing.Size(143, 18)
        Me.chkdependente.TabIndex = 8
        Me.chkdependente.Text = "&Dependente (DPN)"
        Me.chkdependente.UseVisualStyleBackColor = False
        '
        'chkVinculo
        '
        Me.chkVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVinculo.Location = New System.Drawing.Point(22, 104)
        Me.chkVinculo.Name = "chkVinculo"
        Me.chkVinculo.Size = New System.Drawing.Size(119, 18)
        Me.chkVinculo.TabIndex = 5
        Me.chkVinculo.Text = "&Vínculo (VNC)"
        Me.chkVinculo.UseVisualStyleBackColor = False
        '
        'chkServidor
        '
        Me.chkServidor.BackColor = System.Drawing.SystemColors.Control
        Me.chkServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkServidor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkServidor.Location = New System.Drawing.Point(212, 20)
        Me.chkServidor.Name = "chkServidor"
        Me.chkServidor.Size = New System.Drawing.Size(155, 18)
        Me.chkServidor.TabIndex = 6
        Me.chkServidor.Text = "&Servidor (SR1)"
        Me.chkServidor.UseVisualStyleBackColor = False
        '
        'chkOrgao
        '
        Me.chkOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrgao.Location = New System.Drawing.Point(22, 20)
        Me.chkOrgao.Name = "chkOrgao"
        Me.chkOrgao.Size = New System.Drawing.Size(103, 18)
        Me.chkOrgao.TabIndex = 2
        Me.chkOrgao.Text = "&Órgão (ORG)"
        Me.chkOrgao.UseVisualStyleBackColor = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.Location = New System.Drawing.Point(22, 60)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(111, 18)
        Me.chkCargo.TabIndex = 3
        Me.chkCargo.Text = "&Cargo (CRG)"
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.cboTipoRemessa)
        Me.Frame3D1_001.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D1_001.Controls.Add(Me.Label7_011)
        Me.Frame3D1_001.Controls.Add(Me.Label1_000)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(404, 81)
        Me.Frame3D1_001.TabIndex = 0
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Referência"
        '
        'cboTipoRemessa
        '
        Me.cboTipoRemessa.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoRemessa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoRemessa.Location = New System.Drawing.Point(165, 45)
        Me.cboTipoRemessa.Name = "cboTipoRemessa"
        Me.cboTipoRemessa.Size = New System.Drawing.Size(164, 21)
        Me.cboTipoRemessa.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoRemessa.TabIndex = 1
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(166, 16)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'Label7_011
        '
        Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_011.Location = New System.Drawing.Point(53, 49)
        Me.Label7_011.Name = "Label7_011"
        Me.Label7_011.Size = New System.Drawing.Size(107, 15)
        Me.Label7_011.TabIndex = 21
        Me.Label7_011.Text = "Tipo Remessa:"
        Me.Label7_011.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(53, 18)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(108, 17)
        Me.Label1_000.TabIndex = 20
        Me.Label1_000.Text = "Data Referência:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Date
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(135, 331)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 18
        Me.MskDtNumerica.Visible = False
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(10, 274)
        Me.txtNMArquivo.MaxLength = 200
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(405, 20)
        Me.txtNMArquivo.TabIndex = 11
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "G"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Gera"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(435, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(12, 259)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(89, 17)
        Me.lblComum_001.TabIndex = 16
        Me.lblComum_001.Text = "Destino Arquivo:"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSiprevGera
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(435, 340)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.Frame3D1_002)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.lblComum_001)
        Me.HelpContextID = 386000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(238, 246)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevGera"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo SIPREV"
        Me.Frame3D1_002.ResumeLayout(False)
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
