Partial Class frmSiprevGeraXML
    Inherits frmBase

    Private components As System.ComponentModel.IContainer
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents txtNMArquivo As SUControls.SUDirListBox
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents Frame3D1_002 As SUControls.SUFrame
    Public WithEvents chkFuncaoGratificada As SUControls.SUCheckBox
    Public WithEvents chkPensionista As SUControls.SUCheckBox
    Public WithEvents chkHistoricoFinanceiro As SUControls.SUCheckBox
    Public WithEvents chkCarreiras As SUControls.SUCheckBox
    Public WithEvents chkHistoricoFuncionalRGPS As SUControls.SUCheckBox
    Public WithEvents chkDependente As SUControls.SUCheckBox
    Public WithEvents chkHistoricoFuncionalRPPS As SUControls.SUCheckBox
    Public WithEvents chkServidor As SUControls.SUCheckBox
    Public WithEvents chkOrgao As SUControls.SUCheckBox
    Public WithEvents chkCargo As SUControls.SUCheckBox
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents lblComum_001 As SUControls.SULabel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSiprevGeraXML))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Drive1 = New SUControls.SUDriveListBox()
        Me.txtNMArquivo = New SUControls.SUDirListBox()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.Frame3D1_002 = New SUControls.SUFrame()
        Me.chkFuncaoGratificada = New SUControls.SUCheckBox()
        Me.chkPensionista = New SUControls.SUCheckBox()
        Me.chkHistoricoFinanceiro = New SUControls.SUCheckBox()
        Me.chkCarreiras = New SUControls.SUCheckBox()
        Me.chkHistoricoFuncionalRGPS = New SUControls.SUCheckBox()
        Me.chkDependente = New SUControls.SUCheckBox()
        Me.chkHistoricoFuncionalRPPS = New SUControls.SUCheckBox()
        Me.chkServidor = New SUControls.SUCheckBox()
        Me.chkOrgao = New SUControls.SUCheckBox()
        Me.chkCargo = New SUControls.SUCheckBox()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label2 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.lblComum_001 = New SUControls.SULabel()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_002.SuspendLayout()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Drive1
        '
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.Location = New System.Drawing.Point(16, 216)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(393, 21)
        Me.Drive1.TabIndex = 10
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.Location = New System.Drawing.Point(16, 248)
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(393, 96)
        Me.txtNMArquivo.TabIndex = 11
        '
        'cmd
        '
        Me.cmd.ColorDialog = Nothing
        Me.cmd.FontDialog = Nothing
        Me.cmd.FontSize = 8.0!
        Me.cmd.Name = "cmd"
        Me.cmd.Name6 = "cmd"
        Me.cmd.OpenFileDialog = Nothing
        Me.cmd.ParentForm = Me
        Me.cmd.PrintDialog = Nothing
        Me.cmd.SaveFileDialog = Nothing
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(25, 350)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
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
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(352, 349)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 13
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'Frame3D1_002
        '
        Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_002.Controls.Add(Me.chkFuncaoGratificada)
        Me.Frame3D1_002.Controls.Add(Me.chkPensionista)
        Me.Frame3D1_002.Controls.Add(Me.chkHistoricoFinanceiro)
        Me.Frame3D1_002.Controls.Add(Me.chkCarreiras)
        Me.Frame3D1_002.Controls.Add(Me.chkHistoricoFuncionalRGPS)
        Me.Frame3D1_002.Controls.Add(Me.chkDependente)
        Me.Frame3D1_002.Controls.Add(Me.chkHistoricoFuncionalRPPS)
        Me.Frame3D1_002.Controls.Add(Me.chkServidor)
        Me.Frame3D1_002.Controls.Add(Me.chkOrgao)
        Me.Frame3D1_002.Controls.Add(Me.chkCargo)
        Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_002.Location = New System.Drawing.Point(10, 65)
        Me.Frame3D1_002.Name = "Frame3D1_002"
        Me.Frame3D1_002.Size = New System.Drawing.Size(402, 125)
        Me.Frame3D1_002.TabIndex = 1
        Me.Frame3D1_002.TabStop = False
        Me.Frame3D1_002.Text = "Gera Arquivos"
        '
        'chkFuncaoGratificada
        '
        Me.chkFuncaoGratificada.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncaoGratificada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncaoGratificada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncaoGratificada.Location = New System.Drawing.Point(22, 100)
        Me.chkFuncaoGratificada.Name = "chkFuncaoGratificada"
        Me.chkFuncaoGratificada.Size = New System.Drawing.Size(155, 18)
        Me.chkFuncaoGratificada.TabIndex = 20
        Me.chkFuncaoGratificada.Text = "&Função Gratificada"
        Me.chkFuncaoGratificada.UseVisualStyleBackColor = False
        '
        'chkPensionista
        '
        Me.chkPensionista.BackColor = System.Drawing.SystemColors.Control
        Me.chkPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPensionista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPensionista.Location = New System.Drawing.Point(206, 100)
        Me.chkPensionista.Name = "chkPensionista"
        Me.chkPensionista.Size = New System.Drawing.Size(123, 18)
        Me.chkPensionista.TabIndex = 9
        Me.chkPensionista.Text = "&Pensionista"
        Me.chkPensionista.UseVisualStyleBackColor = False
        '
        'chkHistoricoFinanceiro
        '
        Me.chkHistoricoFinanceiro.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoFinanceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoFinanceiro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoFinanceiro.Location = New System.Drawing.Point(22, 80)
        Me.chkHistoricoFinanceiro.Name = "chkHistoricoFinanceiro"
        Me.chkHistoricoFinanceiro.Size = New System.Drawing.Size(151, 18)
        Me.chkHistoricoFinanceiro.TabIndex = 4
        Me.chkHistoricoFinanceiro.Text = "&Histórico Financeiro"
        Me.chkHistoricoFinanceiro.UseVisualStyleBackColor = False
        '
        'chkCarreiras
        '
        Me.chkCarreiras.BackColor = System.Drawing.SystemColors.Control
        Me.chkCarreiras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCarreiras.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCarreiras.Location = New System.Drawing.Point(22, 40)
        Me.chkCarreiras.Name = "chkCarreiras"
        Me.chkCarreiras.Size = New System.Drawing.Size(151, 18)
        Me.chkCarreiras.TabIndex = 2
        Me.chkCarreiras.Text = "C&arreiras"
        Me.chkCarreiras.UseVisualStyleBackColor = False
        '
        'chkHistoricoFuncionalRGPS
        '
        Me.chkHistoricoFuncionalRGPS.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoFuncionalRGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoFuncionalRGPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoFuncionalRGPS.Location = New System.Drawing.Point(206, 20)
        Me.chkHistoricoFuncionalRGPS.Name = "chkHistoricoFuncionalRGPS"
        Me.chkHistoricoFuncionalRGPS.Size = New System.Drawing.Size(186, 18)
        Me.chkHistoricoFuncionalRGPS.TabIndex = 5
        Me.chkHistoricoFuncionalRGPS.Text = "H&istórico Funcional do RGPS"
        Me.chkHistoricoFuncionalRGPS.UseVisualStyleBackColor = False
        '
        'chkDependente
        '
        Me.chkDependente.BackColor = System.Drawing.SystemColors.Control
        Me.chkDependente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDependente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDependente.Location = New System.Drawing.Point(22, 60)
        Me.chkDependente.Name = "chkDependente"
        Me.chkDependente.Size = New System.Drawing.Size(151, 18)
        Me.chkDependente.TabIndex = 3
        Me.chkDependente.Text = "D&ependente"
        Me.chkDependente.UseVisualStyleBackColor = False
        '
        'chkHistoricoFuncionalRPPS
        '
        Me.chkHistoricoFuncionalRPPS.BackColor = System.Drawing.SystemColors.Control
        Me.chkHistoricoFuncionalRPPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHistoricoFuncionalRPPS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHistoricoFuncionalRPPS.Location = New System.Drawing.Point(206, 40)
        Me.chkHistoricoFuncionalRPPS.Name = "chkHistoricoFuncionalRPPS"
        Me.chkHistoricoFuncionalRPPS.Size = New System.Drawing.Size(183, 18)
        Me.chkHistoricoFuncionalRPPS.TabIndex = 6
        Me.chkHistoricoFuncionalRPPS.Text = "His&tórico Funcional do RPPS"
        Me.chkHistoricoFuncionalRPPS.UseVisualStyleBackColor = False
        '
        'chkServidor
        '
        Me.chkServidor.BackColor = System.Drawing.SystemColors.Control
        Me.chkServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkServidor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkServidor.Location = New System.Drawing.Point(206, 80)
        Me.chkServidor.Name = "chkServidor"
        Me.chkServidor.Size = New System.Drawing.Size(155, 18)
        Me.chkServidor.TabIndex = 8
        Me.chkServidor.Text = "Ser&vidor"
        Me.chkServidor.UseVisualStyleBackColor = False
        '
        'chkOrgao
        '
        Me.chkOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.chkOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkOrgao.Location = New System.Drawing.Point(206, 60)
        Me.chkOrgao.Name = "chkOrgao"
        Me.chkOrgao.Size = New System.Drawing.Size(103, 18)
        Me.chkOrgao.TabIndex = 7
        Me.chkOrgao.Text = "Ór&gão"
        Me.chkOrgao.UseVisualStyleBackColor = False
        '
        'chkCargo
        '
        Me.chkCargo.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargo.Location = New System.Drawing.Point(22, 20)
        Me.chkCargo.Name = "chkCargo"
        Me.chkCargo.Size = New System.Drawing.Size(111, 18)
        Me.chkCargo.TabIndex = 1
        Me.chkCargo.Text = "&Cargo"
        Me.chkCargo.UseVisualStyleBackColor = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.Date
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(215, 459)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 16
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "R"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(420, 39)
        Me.sbbButtonBar.TabIndex = 12
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(111, 40)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(277, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(133, 17)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "SIPREV Versão: 2.03.01"
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(0, 42)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(106, 17)
        Me.Label1_000.TabIndex = 18
        Me.Label1_000.Text = "Data de Referência:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblComum_001
        '
        Me.lblComum_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblComum_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblComum_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComum_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComum_001.Location = New System.Drawing.Point(12, 195)
        Me.lblComum_001.Name = "lblComum_001"
        Me.lblComum_001.Size = New System.Drawing.Size(104, 17)
        Me.lblComum_001.TabIndex = 15
        Me.lblComum_001.Text = "Destino do Arquivo:"
        Me.lblComum_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmSiprevGeraXML
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(420, 378)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Drive1)
        Me.Controls.Add(Me.txtNMArquivo)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.Frame3D1_002)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1_000)
        Me.Controls.Add(Me.lblComum_001)
        Me.HelpContextID = 577000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(277, 206)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevGeraXML"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo SIPREV em XML"
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_002.ResumeLayout(False)
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
End Class
