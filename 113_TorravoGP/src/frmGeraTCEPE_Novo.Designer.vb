<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraTCEPE_Novo
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraTCEPE_Novo))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraDestinoArquivo = New SUControls.SUFrame()
        Me.DirArquivo = New SUControls.SUDirListBox()
        Me.DriveArquivo = New SUControls.SUDriveListBox()
        Me.fraMovimentacao = New SUControls.SUFrame()
        Me.chkServidor = New SUControls.SUCheckBox()
        Me.chkVinculo = New SUControls.SUCheckBox()
        Me.chkClasseNivelFaixa = New SUControls.SUCheckBox()
        Me.chkfolha = New SUControls.SUCheckBox()
        Me.chkCargos = New SUControls.SUCheckBox()
        Me.chkLotacao = New SUControls.SUCheckBox()
        Me.chkVanDes = New SUControls.SUCheckBox()
        Me.chkCodigoVanDes = New SUControls.SUCheckBox()
        Me.chkFuncional = New SUControls.SUCheckBox()
        Me.chkDependentes = New SUControls.SUCheckBox()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraReferencia = New SUControls.SUFrame()
        Me.cmbTipoGeracao = New SUControls.SUComboBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.lblTipoDeGeracao_001 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.fraDestinoArquivo.SuspendLayout()
        CType(Me.DirArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DriveArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMovimentacao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraReferencia.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDestinoArquivo
        '
        Me.fraDestinoArquivo.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestinoArquivo.Controls.Add(Me.DirArquivo)
        Me.fraDestinoArquivo.Controls.Add(Me.DriveArquivo)
        Me.fraDestinoArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestinoArquivo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestinoArquivo.HelpContextID = 213000
        Me.fraDestinoArquivo.Location = New System.Drawing.Point(2, 282)
        Me.fraDestinoArquivo.Name = "fraDestinoArquivo"
        Me.fraDestinoArquivo.Size = New System.Drawing.Size(466, 153)
        Me.fraDestinoArquivo.TabIndex = 13
        Me.fraDestinoArquivo.TabStop = False
        Me.fraDestinoArquivo.Text = "Destino do Arquivo"
        '
        'DirArquivo
        '
        Me.DirArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirArquivo.HelpContextID = 213000
        Me.DirArquivo.Location = New System.Drawing.Point(20, 52)
        Me.DirArquivo.Name = "DirArquivo"
        Me.DirArquivo.Size = New System.Drawing.Size(429, 96)
        Me.DirArquivo.TabIndex = 14
        '
        'DriveArquivo
        '
        Me.DriveArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DriveArquivo.HelpContextID = 213000
        Me.DriveArquivo.Location = New System.Drawing.Point(21, 20)
        Me.DriveArquivo.Name = "DriveArquivo"
        Me.DriveArquivo.Size = New System.Drawing.Size(429, 21)
        Me.DriveArquivo.TabIndex = 13
        '
        'fraMovimentacao
        '
        Me.fraMovimentacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraMovimentacao.Controls.Add(Me.chkServidor)
        Me.fraMovimentacao.Controls.Add(Me.chkVinculo)
        Me.fraMovimentacao.Controls.Add(Me.chkClasseNivelFaixa)
        Me.fraMovimentacao.Controls.Add(Me.chkfolha)
        Me.fraMovimentacao.Controls.Add(Me.chkCargos)
        Me.fraMovimentacao.Controls.Add(Me.chkLotacao)
        Me.fraMovimentacao.Controls.Add(Me.chkVanDes)
        Me.fraMovimentacao.Controls.Add(Me.chkCodigoVanDes)
        Me.fraMovimentacao.Controls.Add(Me.chkFuncional)
        Me.fraMovimentacao.Controls.Add(Me.chkDependentes)
        Me.fraMovimentacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMovimentacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMovimentacao.HelpContextID = 213000
        Me.fraMovimentacao.Location = New System.Drawing.Point(1, 100)
        Me.fraMovimentacao.Name = "fraMovimentacao"
        Me.fraMovimentacao.Size = New System.Drawing.Size(467, 173)
        Me.fraMovimentacao.TabIndex = 3
        Me.fraMovimentacao.TabStop = False
        Me.fraMovimentacao.Text = "Movimentação"
        '
        'chkServidor
        '
        Me.chkServidor.BackColor = System.Drawing.SystemColors.Control
        Me.chkServidor.Checked = True
        Me.chkServidor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkServidor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkServidor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkServidor.Location = New System.Drawing.Point(36, 112)
        Me.chkServidor.Name = "chkServidor"
        Me.chkServidor.Size = New System.Drawing.Size(143, 18)
        Me.chkServidor.TabIndex = 6
        Me.chkServidor.Text = "&Servidor"
        Me.chkServidor.UseVisualStyleBackColor = False
        '
        'chkVinculo
        '
        Me.chkVinculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkVinculo.Checked = True
        Me.chkVinculo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVinculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVinculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVinculo.Location = New System.Drawing.Point(36, 140)
        Me.chkVinculo.Name = "chkVinculo"
        Me.chkVinculo.Size = New System.Drawing.Size(143, 18)
        Me.chkVinculo.TabIndex = 7
        Me.chkVinculo.Text = "&Vinculo"
        Me.chkVinculo.UseVisualStyleBackColor = False
        '
        'chkClasseNivelFaixa
        '
        Me.chkClasseNivelFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkClasseNivelFaixa.Checked = True
        Me.chkClasseNivelFaixa.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClasseNivelFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClasseNivelFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClasseNivelFaixa.Location = New System.Drawing.Point(36, 56)
        Me.chkClasseNivelFaixa.Name = "chkClasseNivelFaixa"
        Me.chkClasseNivelFaixa.Size = New System.Drawing.Size(139, 18)
        Me.chkClasseNivelFaixa.TabIndex = 4
        Me.chkClasseNivelFaixa.Text = "Classe, Nível e Fai&xa"
        Me.chkClasseNivelFaixa.UseVisualStyleBackColor = False
        '
        'chkfolha
        '
        Me.chkfolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkfolha.Checked = True
        Me.chkfolha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkfolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkfolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkfolha.Location = New System.Drawing.Point(236, 28)
        Me.chkfolha.Name = "chkfolha"
        Me.chkfolha.Size = New System.Drawing.Size(143, 18)
        Me.chkfolha.TabIndex = 8
        Me.chkfolha.Text = "&Folha de Pagamento"
        Me.chkfolha.UseVisualStyleBackColor = False
        '
        'chkCargos
        '
        Me.chkCargos.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargos.Checked = True
        Me.chkCargos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargos.Location = New System.Drawing.Point(36, 28)
        Me.chkCargos.Name = "chkCargos"
        Me.chkCargos.Size = New System.Drawing.Size(143, 18)
        Me.chkCargos.TabIndex = 3
        Me.chkCargos.Text = "&Cargos"
        Me.ToolTip1.SetToolTip(Me.chkCargos, "Teste")
        Me.chkCargos.UseVisualStyleBackColor = False
        '
        'chkLotacao
        '
        Me.chkLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkLotacao.Checked = True
        Me.chkLotacao.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLotacao.Location = New System.Drawing.Point(36, 84)
        Me.chkLotacao.Name = "chkLotacao"
        Me.chkLotacao.Size = New System.Drawing.Size(143, 18)
        Me.chkLotacao.TabIndex = 5
        Me.chkLotacao.Text = "Lo&tação"
        Me.chkLotacao.UseVisualStyleBackColor = False
        '
        'chkVanDes
        '
        Me.chkVanDes.BackColor = System.Drawing.SystemColors.Control
        Me.chkVanDes.Checked = True
        Me.chkVanDes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVanDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVanDes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVanDes.Location = New System.Drawing.Point(236, 84)
        Me.chkVanDes.Name = "chkVanDes"
        Me.chkVanDes.Size = New System.Drawing.Size(143, 18)
        Me.chkVanDes.TabIndex = 10
        Me.chkVanDes.Text = "&Vantagem e Desconto"
        Me.chkVanDes.UseVisualStyleBackColor = False
        '
        'chkCodigoVanDes
        '
        Me.chkCodigoVanDes.BackColor = System.Drawing.SystemColors.Control
        Me.chkCodigoVanDes.Checked = True
        Me.chkCodigoVanDes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCodigoVanDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCodigoVanDes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCodigoVanDes.Location = New System.Drawing.Point(236, 56)
        Me.chkCodigoVanDes.Name = "chkCodigoVanDes"
        Me.chkCodigoVanDes.Size = New System.Drawing.Size(190, 18)
        Me.chkCodigoVanDes.TabIndex = 9
        Me.chkCodigoVanDes.Text = "Códig&o da Vantagem e Desconto"
        Me.chkCodigoVanDes.UseVisualStyleBackColor = False
        '
        'chkFuncional
        '
        Me.chkFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncional.Checked = True
        Me.chkFuncional.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncional.Location = New System.Drawing.Point(236, 140)
        Me.chkFuncional.Name = "chkFuncional"
        Me.chkFuncional.Size = New System.Drawing.Size(143, 18)
        Me.chkFuncional.TabIndex = 12
        Me.chkFuncional.Text = "&Histórico Funcional"
        Me.chkFuncional.UseVisualStyleBackColor = False
        '
        'chkDependentes
        '
        Me.chkDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkDependentes.Checked = True
        Me.chkDependentes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDependentes.Location = New System.Drawing.Point(236, 112)
        Me.chkDependentes.Name = "chkDependentes"
        Me.chkDependentes.Size = New System.Drawing.Size(143, 18)
        Me.chkDependentes.TabIndex = 11
        Me.chkDependentes.Text = "&Dependentes"
        Me.chkDependentes.UseVisualStyleBackColor = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(0, 439)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Tiled
        Me.pnlAviso.Size = New System.Drawing.Size(468, 63)
        Me.pnlAviso.TabIndex = 17
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "L"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.[Default] = True
        SuButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraReferencia
        '
        Me.fraReferencia.BackColor = System.Drawing.SystemColors.Control
        Me.fraReferencia.Controls.Add(Me.cmbTipoGeracao)
        Me.fraReferencia.Controls.Add(Me.mskdtCompetencia)
        Me.fraReferencia.Controls.Add(Me.lblTipoDeGeracao_001)
        Me.fraReferencia.Controls.Add(Me.Label1_000)
        Me.fraReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraReferencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraReferencia.HelpContextID = 213000
        Me.fraReferencia.Location = New System.Drawing.Point(1, 44)
        Me.fraReferencia.Name = "fraReferencia"
        Me.fraReferencia.Size = New System.Drawing.Size(467, 53)
        Me.fraReferencia.TabIndex = 1
        Me.fraReferencia.TabStop = False
        Me.fraReferencia.Text = "Referência"
        '
        'cmbTipoGeracao
        '
        Me.cmbTipoGeracao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTipoGeracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTipoGeracao.ItemDataValues = "Mensal\r0\rCorreção\r0"
        Me.cmbTipoGeracao.Location = New System.Drawing.Point(284, 16)
        Me.cmbTipoGeracao.Name = "cmbTipoGeracao"
        Me.cmbTipoGeracao.Size = New System.Drawing.Size(175, 21)
        Me.cmbTipoGeracao.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cmbTipoGeracao.TabIndex = 2
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.MesAno
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 213000
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(109, 16)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 1
        '
        'lblTipoDeGeracao_001
        '
        Me.lblTipoDeGeracao_001.AutoSize = True
        Me.lblTipoDeGeracao_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblTipoDeGeracao_001.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblTipoDeGeracao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTipoDeGeracao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipoDeGeracao_001.Location = New System.Drawing.Point(186, 20)
        Me.lblTipoDeGeracao_001.Name = "lblTipoDeGeracao_001"
        Me.lblTipoDeGeracao_001.Size = New System.Drawing.Size(90, 13)
        Me.lblTipoDeGeracao_001.TabIndex = 20
        Me.lblTipoDeGeracao_001.Text = "Tipo de Geração:"
        Me.lblTipoDeGeracao_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(0, 20)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(106, 17)
        Me.Label1_000.TabIndex = 19
        Me.Label1_000.Text = "Data de Referência:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGeraTCEPE_Novo
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 510)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDestinoArquivo)
        Me.Controls.Add(Me.fraMovimentacao)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.fraReferencia)
        Me.HelpContextID = 213000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(318, 129)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraTCEPE_Novo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.fraDestinoArquivo.ResumeLayout(False)
        CType(Me.DirArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DriveArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMovimentacao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraReferencia.ResumeLayout(False)
        Me.fraReferencia.PerformLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraDestinoArquivo As SUControls.SUFrame
    Public WithEvents DirArquivo As SUControls.SUDirListBox
    Public WithEvents DriveArquivo As SUControls.SUDriveListBox
    Public WithEvents fraMovimentacao As SUControls.SUFrame
    Public WithEvents chkServidor As SUControls.SUCheckBox
    Public WithEvents chkVinculo As SUControls.SUCheckBox
    Public WithEvents chkClasseNivelFaixa As SUControls.SUCheckBox
    Public WithEvents chkfolha As SUControls.SUCheckBox
    Public WithEvents chkCargos As SUControls.SUCheckBox
    Public WithEvents chkLotacao As SUControls.SUCheckBox
    Public WithEvents chkVanDes As SUControls.SUCheckBox
    Public WithEvents chkCodigoVanDes As SUControls.SUCheckBox
    Public WithEvents chkFuncional As SUControls.SUCheckBox
    Public WithEvents chkDependentes As SUControls.SUCheckBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraReferencia As SUControls.SUFrame
    Public WithEvents cmbTipoGeracao As SUControls.SUComboBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents lblTipoDeGeracao_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
End Class
