<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeraTCEPE
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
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

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGeraTCEPE))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.DirArquivo = New SUControls.SUDirListBox()
        Me.DriveArquivo = New SUControls.SUDriveListBox()
        Me.Frame3D11 = New SUControls.SUFrame()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label11 = New SUControls.SULabel()
        Me.Label10 = New SUControls.SULabel()
        Me.Frame3D12 = New SUControls.SUFrame()
        Me.cmdTesteInterop = New SUControls.SUCommandButton()
        Me.chkVanDes = New SUControls.SUCheckBox()
        Me.chkCodigoVanDes = New SUControls.SUCheckBox()
        Me.chkClasseNivelFaixa = New SUControls.SUCheckBox()
        Me.chkfolha = New SUControls.SUCheckBox()
        Me.ChkFuncional = New SUControls.SUCheckBox()
        Me.chkPensionista = New SUControls.SUCheckBox()
        Me.chkCargos = New SUControls.SUCheckBox()
        Me.chkLotacao = New SUControls.SUCheckBox()
        Me.chkDependentes = New SUControls.SUCheckBox()
        Me.chkPessoal = New SUControls.SUCheckBox()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SULabel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D2.SuspendLayout()
        CType(Me.DirArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DriveArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D11.SuspendLayout()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D12.SuspendLayout()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.DirArquivo)
        Me.Frame3D2.Controls.Add(Me.DriveArquivo)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.HelpContextID = 213000
        Me.Frame3D2.Location = New System.Drawing.Point(2, 282)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(466, 153)
        Me.Frame3D2.TabIndex = 21
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Destino do Arquivo"
        '
        'DirArquivo
        '
        Me.DirArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DirArquivo.HelpContextID = 213000
        Me.DirArquivo.Location = New System.Drawing.Point(21, 53)
        Me.DirArquivo.Name = "DirArquivo"
        Me.DirArquivo.Size = New System.Drawing.Size(429, 96)
        Me.DirArquivo.TabIndex = 22
        '
        'DriveArquivo
        '
        Me.DriveArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DriveArquivo.HelpContextID = 213000
        Me.DriveArquivo.Location = New System.Drawing.Point(21, 20)
        Me.DriveArquivo.Name = "DriveArquivo"
        Me.DriveArquivo.Size = New System.Drawing.Size(429, 21)
        Me.DriveArquivo.TabIndex = 21
        '
        'Frame3D11
        '
        Me.Frame3D11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D11.Controls.Add(Me.mskdtCompetenciaAte)
        Me.Frame3D11.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D11.Controls.Add(Me.Label11)
        Me.Frame3D11.Controls.Add(Me.Label10)
        Me.Frame3D11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D11.HelpContextID = 213000
        Me.Frame3D11.Location = New System.Drawing.Point(1, 43)
        Me.Frame3D11.Name = "Frame3D11"
        Me.Frame3D11.Size = New System.Drawing.Size(468, 53)
        Me.Frame3D11.TabIndex = 10
        Me.Frame3D11.TabStop = False
        Me.Frame3D11.Text = "Referência"
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.HelpContextID = 213000
        Me.mskdtCompetenciaAte.KeyPreview = True
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(336, 15)
        Me.mskdtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetenciaAte.TabIndex = 11
        Me.mskdtCompetenciaAte.Visible = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = CType(2, SUControls.SUMaskDataType)
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 213000
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(221, 16)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.SystemColors.Control
        Me.Label11.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(301, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 17)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "Até:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label11.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(111, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 17)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Data de Referência:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D12
        '
        Me.Frame3D12.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D12.Controls.Add(Me.cmdTesteInterop)
        Me.Frame3D12.Controls.Add(Me.chkVanDes)
        Me.Frame3D12.Controls.Add(Me.chkCodigoVanDes)
        Me.Frame3D12.Controls.Add(Me.chkClasseNivelFaixa)
        Me.Frame3D12.Controls.Add(Me.chkfolha)
        Me.Frame3D12.Controls.Add(Me.ChkFuncional)
        Me.Frame3D12.Controls.Add(Me.chkPensionista)
        Me.Frame3D12.Controls.Add(Me.chkCargos)
        Me.Frame3D12.Controls.Add(Me.chkLotacao)
        Me.Frame3D12.Controls.Add(Me.chkDependentes)
        Me.Frame3D12.Controls.Add(Me.chkPessoal)
        Me.Frame3D12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D12.HelpContextID = 213000
        Me.Frame3D12.Location = New System.Drawing.Point(1, 100)
        Me.Frame3D12.Name = "Frame3D12"
        Me.Frame3D12.Size = New System.Drawing.Size(467, 178)
        Me.Frame3D12.TabIndex = 0
        Me.Frame3D12.TabStop = False
        Me.Frame3D12.Text = "Movimentação"
        '
        'cmdTesteInterop
        '
        Me.cmdTesteInterop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTesteInterop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTesteInterop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTesteInterop.Location = New System.Drawing.Point(156, 20)
        Me.cmdTesteInterop.Name = "cmdTesteInterop"
        Me.cmdTesteInterop.Size = New System.Drawing.Size(66, 24)
        Me.cmdTesteInterop.TabIndex = 23
        Me.cmdTesteInterop.Text = "Teste Interop"
        Me.cmdTesteInterop.UseVisualStyleBackColor = False
        '
        'chkVanDes
        '
        Me.chkVanDes.BackColor = System.Drawing.SystemColors.Control
        Me.chkVanDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkVanDes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkVanDes.Location = New System.Drawing.Point(256, 140)
        Me.chkVanDes.Name = "chkVanDes"
        Me.chkVanDes.Size = New System.Drawing.Size(177, 18)
        Me.chkVanDes.TabIndex = 9
        Me.chkVanDes.Text = "&Vantagem e Desconto"
        Me.chkVanDes.UseVisualStyleBackColor = False
        '
        'chkCodigoVanDes
        '
        Me.chkCodigoVanDes.BackColor = System.Drawing.SystemColors.Control
        Me.chkCodigoVanDes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCodigoVanDes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCodigoVanDes.Location = New System.Drawing.Point(70, 140)
        Me.chkCodigoVanDes.Name = "chkCodigoVanDes"
        Me.chkCodigoVanDes.Size = New System.Drawing.Size(183, 18)
        Me.chkCodigoVanDes.TabIndex = 4
        Me.chkCodigoVanDes.Text = "Códig&o da Vantagem e Desconto"
        Me.chkCodigoVanDes.UseVisualStyleBackColor = False
        '
        'chkClasseNivelFaixa
        '
        Me.chkClasseNivelFaixa.BackColor = System.Drawing.SystemColors.Control
        Me.chkClasseNivelFaixa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkClasseNivelFaixa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkClasseNivelFaixa.Location = New System.Drawing.Point(256, 112)
        Me.chkClasseNivelFaixa.Name = "chkClasseNivelFaixa"
        Me.chkClasseNivelFaixa.Size = New System.Drawing.Size(143, 18)
        Me.chkClasseNivelFaixa.TabIndex = 8
        Me.chkClasseNivelFaixa.Text = "Classe, Nível e Fai&xa"
        Me.chkClasseNivelFaixa.UseVisualStyleBackColor = False
        '
        'chkfolha
        '
        Me.chkfolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkfolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkfolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkfolha.Location = New System.Drawing.Point(70, 112)
        Me.chkfolha.Name = "chkfolha"
        Me.chkfolha.Size = New System.Drawing.Size(152, 18)
        Me.chkfolha.TabIndex = 3
        Me.chkfolha.Text = "&Folha de Pagamento"
        Me.chkfolha.UseVisualStyleBackColor = False
        '
        'ChkFuncional
        '
        Me.ChkFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.ChkFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkFuncional.Location = New System.Drawing.Point(70, 83)
        Me.ChkFuncional.Name = "ChkFuncional"
        Me.ChkFuncional.Size = New System.Drawing.Size(180, 18)
        Me.ChkFuncional.TabIndex = 2
        Me.ChkFuncional.Text = "&Histórico Funcional"
        Me.ChkFuncional.UseVisualStyleBackColor = False
        '
        'chkPensionista
        '
        Me.chkPensionista.BackColor = System.Drawing.SystemColors.Control
        Me.chkPensionista.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPensionista.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPensionista.Location = New System.Drawing.Point(70, 26)
        Me.chkPensionista.Name = "chkPensionista"
        Me.chkPensionista.Size = New System.Drawing.Size(143, 18)
        Me.chkPensionista.TabIndex = 0
        Me.chkPensionista.Text = "&Pensionistas"
        Me.chkPensionista.UseVisualStyleBackColor = False
        '
        'chkCargos
        '
        Me.chkCargos.BackColor = System.Drawing.SystemColors.Control
        Me.chkCargos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCargos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCargos.Location = New System.Drawing.Point(70, 55)
        Me.chkCargos.Name = "chkCargos"
        Me.chkCargos.Size = New System.Drawing.Size(180, 18)
        Me.chkCargos.TabIndex = 1
        Me.chkCargos.Text = "&Cargos"
        Me.chkCargos.UseVisualStyleBackColor = False
        '
        'chkLotacao
        '
        Me.chkLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLotacao.Location = New System.Drawing.Point(256, 82)
        Me.chkLotacao.Name = "chkLotacao"
        Me.chkLotacao.Size = New System.Drawing.Size(143, 18)
        Me.chkLotacao.TabIndex = 7
        Me.chkLotacao.Text = "Lo&tação"
        Me.chkLotacao.UseVisualStyleBackColor = False
        '
        'chkDependentes
        '
        Me.chkDependentes.BackColor = System.Drawing.SystemColors.Control
        Me.chkDependentes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDependentes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDependentes.Location = New System.Drawing.Point(256, 53)
        Me.chkDependentes.Name = "chkDependentes"
        Me.chkDependentes.Size = New System.Drawing.Size(143, 18)
        Me.chkDependentes.TabIndex = 6
        Me.chkDependentes.Text = "&Dependentes"
        Me.chkDependentes.UseVisualStyleBackColor = False
        '
        'chkPessoal
        '
        Me.chkPessoal.BackColor = System.Drawing.SystemColors.Control
        Me.chkPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPessoal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPessoal.Location = New System.Drawing.Point(256, 24)
        Me.chkPessoal.Name = "chkPessoal"
        Me.chkPessoal.Size = New System.Drawing.Size(188, 18)
        Me.chkPessoal.TabIndex = 5
        Me.chkPessoal.Text = "H&istórico Pessoal"
        Me.chkPessoal.UseVisualStyleBackColor = False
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
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(255, 255, 128)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(4, 439)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.Size = New System.Drawing.Size(396, 19)
        Me.pnlAviso.TabIndex = 15
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.HelpContextID = 213000
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(406, 439)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 16
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = CType(2, SUControls.SUMaskDataType)
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.HelpContextID = 127150
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(335, 269)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = CType(4, SUControls.SUMaskScrollbars)
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 19
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.Default = True
        SuButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(470, 39)
        Me.sbbButtonBar.TabIndex = 17
        '
        'frmGeraTCEPE
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(470, 468)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D11)
        Me.Controls.Add(Me.Frame3D12)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.HelpContextID = 213000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(186, 221)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmGeraTCEPE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.DirArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DriveArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D11.ResumeLayout(False)
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D12.ResumeLayout(False)
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents DirArquivo As SUControls.SUDirListBox
    Public WithEvents DriveArquivo As SUControls.SUDriveListBox
    Public WithEvents Frame3D11 As SUControls.SUFrame
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents Frame3D12 As SUControls.SUFrame
    Public WithEvents cmdTesteInterop As SUControls.SUCommandButton
    Public WithEvents chkVanDes As SUControls.SUCheckBox
    Public WithEvents chkCodigoVanDes As SUControls.SUCheckBox
    Public WithEvents chkClasseNivelFaixa As SUControls.SUCheckBox
    Public WithEvents chkfolha As SUControls.SUCheckBox
    Public WithEvents ChkFuncional As SUControls.SUCheckBox
    Public WithEvents chkPensionista As SUControls.SUCheckBox
    Public WithEvents chkCargos As SUControls.SUCheckBox
    Public WithEvents chkLotacao As SUControls.SUCheckBox
    Public WithEvents chkDependentes As SUControls.SUCheckBox
    Public WithEvents chkPessoal As SUControls.SUCheckBox
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SULabel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
