Partial Class frmMANADGeracao
    Inherits Torravo.GP.frmBase

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMANADGeracao))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.FraContribuinte = New SUControls.SUFrame()
        Me.chkAutonomo = New SUControls.SUCheckBox()
        Me.chkIncluirTomador = New SUControls.SUCheckBox()
        Me.FraArquivos = New SUControls.SUFrame()
        Me.chkFolha = New SUControls.SUCheckBox()
        Me.chkTrabalhadores = New SUControls.SUCheckBox()
        Me.chkLotacao = New SUControls.SUCheckBox()
        Me.chkContabilizacao = New SUControls.SUCheckBox()
        Me.chkProventos = New SUControls.SUCheckBox()
        Me.fraDestino = New SUControls.SUFrame()
        Me.txtNMArquivo = New SUControls.SUMask()
        Me.Frame3D1_002 = New SUControls.SUFrame()
        Me.txtPortaria = New SUControls.SUMask()
        Me.mskdtCompetenciaAte = New SUControls.SUMask()
        Me.mskdtCompetenciaDe = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.FraContribuinte.SuspendLayout()
        Me.FraArquivos.SuspendLayout()
        Me.fraDestino.SuspendLayout()
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_002.SuspendLayout()
        CType(Me.txtPortaria, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraContribuinte
        '
        Me.FraContribuinte.BackColor = System.Drawing.SystemColors.Control
        Me.FraContribuinte.Controls.Add(Me.chkAutonomo)
        Me.FraContribuinte.Controls.Add(Me.chkIncluirTomador)
        Me.FraContribuinte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraContribuinte.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraContribuinte.Location = New System.Drawing.Point(0, 204)
        Me.FraContribuinte.Name = "FraContribuinte"
        Me.FraContribuinte.Size = New System.Drawing.Size(411, 53)
        Me.FraContribuinte.TabIndex = 5
        Me.FraContribuinte.TabStop = False
        Me.FraContribuinte.Text = "Contribuinte Individual"
        '
        'chkAutonomo
        '
        Me.chkAutonomo.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutonomo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutonomo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutonomo.Location = New System.Drawing.Point(112, 29)
        Me.chkAutonomo.Name = "chkAutonomo"
        Me.chkAutonomo.Size = New System.Drawing.Size(231, 18)
        Me.chkAutonomo.TabIndex = 6
        Me.chkAutonomo.Text = "Enti&dade Externa/Contribuinte Individual"
        Me.chkAutonomo.UseVisualStyleBackColor = False
        '
        'chkIncluirTomador
        '
        Me.chkIncluirTomador.BackColor = System.Drawing.SystemColors.Control
        Me.chkIncluirTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIncluirTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIncluirTomador.Location = New System.Drawing.Point(112, 12)
        Me.chkIncluirTomador.Name = "chkIncluirTomador"
        Me.chkIncluirTomador.Size = New System.Drawing.Size(255, 18)
        Me.chkIncluirTomador.TabIndex = 5
        Me.chkIncluirTomador.Text = "Incluir Cedido (Tomador com pgto &Empresa)"
        Me.chkIncluirTomador.UseVisualStyleBackColor = False
        '
        'FraArquivos
        '
        Me.FraArquivos.BackColor = System.Drawing.SystemColors.Control
        Me.FraArquivos.Controls.Add(Me.chkFolha)
        Me.FraArquivos.Controls.Add(Me.chkTrabalhadores)
        Me.FraArquivos.Controls.Add(Me.chkLotacao)
        Me.FraArquivos.Controls.Add(Me.chkContabilizacao)
        Me.FraArquivos.Controls.Add(Me.chkProventos)
        Me.FraArquivos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraArquivos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraArquivos.Location = New System.Drawing.Point(0, 92)
        Me.FraArquivos.Name = "FraArquivos"
        Me.FraArquivos.Size = New System.Drawing.Size(411, 109)
        Me.FraArquivos.TabIndex = 0
        Me.FraArquivos.TabStop = False
        Me.FraArquivos.Text = "Arquivos Opcionais"
        '
        'chkFolha
        '
        Me.chkFolha.BackColor = System.Drawing.SystemColors.Control
        Me.chkFolha.Checked = True
        Me.chkFolha.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFolha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFolha.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFolha.Location = New System.Drawing.Point(111, 82)
        Me.chkFolha.Name = "chkFolha"
        Me.chkFolha.Size = New System.Drawing.Size(219, 18)
        Me.chkFolha.TabIndex = 4
        Me.chkFolha.Text = "&Folha de Pagamento(K250-K300)"
        Me.chkFolha.UseVisualStyleBackColor = False
        '
        'chkTrabalhadores
        '
        Me.chkTrabalhadores.BackColor = System.Drawing.SystemColors.Control
        Me.chkTrabalhadores.Checked = True
        Me.chkTrabalhadores.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTrabalhadores.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTrabalhadores.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTrabalhadores.Location = New System.Drawing.Point(111, 12)
        Me.chkTrabalhadores.Name = "chkTrabalhadores"
        Me.chkTrabalhadores.Size = New System.Drawing.Size(231, 18)
        Me.chkTrabalhadores.TabIndex = 0
        Me.chkTrabalhadores.Text = "Cadastro de &Trabalhadores(K050)"
        Me.chkTrabalhadores.UseVisualStyleBackColor = False
        '
        'chkLotacao
        '
        Me.chkLotacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkLotacao.Checked = True
        Me.chkLotacao.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLotacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLotacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLotacao.Location = New System.Drawing.Point(111, 29)
        Me.chkLotacao.Name = "chkLotacao"
        Me.chkLotacao.Size = New System.Drawing.Size(231, 18)
        Me.chkLotacao.TabIndex = 1
        Me.chkLotacao.Text = "Tabela de Lotação(&K100)"
        Me.chkLotacao.UseVisualStyleBackColor = False
        '
        'chkContabilizacao
        '
        Me.chkContabilizacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkContabilizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkContabilizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkContabilizacao.Location = New System.Drawing.Point(111, 64)
        Me.chkContabilizacao.Name = "chkContabilizacao"
        Me.chkContabilizacao.Size = New System.Drawing.Size(219, 18)
        Me.chkContabilizacao.TabIndex = 3
        Me.chkContabilizacao.Text = "Verbas de &Contabilização(K200)"
        Me.chkContabilizacao.UseVisualStyleBackColor = False
        '
        'chkProventos
        '
        Me.chkProventos.BackColor = System.Drawing.SystemColors.Control
        Me.chkProventos.Checked = True
        Me.chkProventos.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkProventos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProventos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProventos.Location = New System.Drawing.Point(111, 47)
        Me.chkProventos.Name = "chkProventos"
        Me.chkProventos.Size = New System.Drawing.Size(276, 18)
        Me.chkProventos.TabIndex = 2
        Me.chkProventos.Text = "Tabela de Verbas (&Proventos/Descontos(K150))"
        Me.chkProventos.UseVisualStyleBackColor = False
        '
        'fraDestino
        '
        Me.fraDestino.BackColor = System.Drawing.SystemColors.Control
        Me.fraDestino.Controls.Add(Me.txtNMArquivo)
        Me.fraDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDestino.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDestino.Location = New System.Drawing.Point(0, 261)
        Me.fraDestino.Name = "fraDestino"
        Me.fraDestino.Size = New System.Drawing.Size(411, 41)
        Me.fraDestino.TabIndex = 7
        Me.fraDestino.TabStop = False
        Me.fraDestino.Text = "Destino do Arquivo"
        '
        'txtNMArquivo
        '
        Me.txtNMArquivo.ConsiderNullAsZero = False
        Me.txtNMArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNMArquivo.HelpButton = True
        Me.txtNMArquivo.KeyPreview = True
        Me.txtNMArquivo.Location = New System.Drawing.Point(5, 18)
        Me.txtNMArquivo.MaxLength = 60
        Me.txtNMArquivo.Name = "txtNMArquivo"
        Me.txtNMArquivo.Size = New System.Drawing.Size(375, 20)
        Me.txtNMArquivo.TabIndex = 7
        '
        'Frame3D1_002
        '
        Me.Frame3D1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_002.Controls.Add(Me.txtPortaria)
        Me.Frame3D1_002.Controls.Add(Me.mskdtCompetenciaAte)
        Me.Frame3D1_002.Controls.Add(Me.mskdtCompetenciaDe)
        Me.Frame3D1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_002.Location = New System.Drawing.Point(0, 39)
        Me.Frame3D1_002.Name = "Frame3D1_002"
        Me.Frame3D1_002.Size = New System.Drawing.Size(412, 50)
        Me.Frame3D1_002.TabIndex = 16
        Me.Frame3D1_002.TabStop = False
        Me.Frame3D1_002.Text = "Referências"
        '
        'txtPortaria
        '
        Me.txtPortaria.ConsiderNullAsZero = False
        Me.txtPortaria.Enabled = False
        Me.txtPortaria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPortaria.KeyPreview = True
        Me.txtPortaria.Location = New System.Drawing.Point(304, 16)
        Me.txtPortaria.MaxLength = 60
        Me.txtPortaria.Name = "txtPortaria"
        Me.txtPortaria.Size = New System.Drawing.Size(87, 20)
        Me.txtPortaria.TabIndex = 14
        Me.txtPortaria.TabStop = False
        Me.txtPortaria.Text = "IN 12/2006"
        '
        'mskdtCompetenciaAte
        '
        Me.mskdtCompetenciaAte.Caption = "Até:"
        Me.mskdtCompetenciaAte.ConsiderNullAsZero = False
        Me.mskdtCompetenciaAte.DataType = SUControls.SUMaskDataType.ogDate
        Me.mskdtCompetenciaAte.Enabled = False
        Me.mskdtCompetenciaAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaAte.KeyPreview = True
        Me.mskdtCompetenciaAte.Location = New System.Drawing.Point(200, 16)
        Me.mskdtCompetenciaAte.Mask = "MM/YYYY"
        Me.mskdtCompetenciaAte.Name = "mskdtCompetenciaAte"
        Me.mskdtCompetenciaAte.Scrollbars = SUControls.SUMaskScrollbars.ogHorizontal
        Me.mskdtCompetenciaAte.Size = New System.Drawing.Size(87, 20)
        Me.mskdtCompetenciaAte.TabIndex = 16
        '
        'mskdtCompetenciaDe
        '
        Me.mskdtCompetenciaDe.Caption = "Data de Referência De:"
        Me.mskdtCompetenciaDe.ConsiderNullAsZero = False
        Me.mskdtCompetenciaDe.DataType = SUControls.SUMaskDataType.ogDate
        Me.mskdtCompetenciaDe.Enabled = False
        Me.mskdtCompetenciaDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetenciaDe.KeyPreview = True
        Me.mskdtCompetenciaDe.Location = New System.Drawing.Point(8, 16)
        Me.mskdtCompetenciaDe.Mask = "MM/YYYY"
        Me.mskdtCompetenciaDe.Name = "mskdtCompetenciaDe"
        Me.mskdtCompetenciaDe.Scrollbars = SUControls.SUMaskScrollbars.ogHorizontal
        Me.mskdtCompetenciaDe.Size = New System.Drawing.Size(184, 20)
        Me.mskdtCompetenciaDe.TabIndex = 17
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
        Me.pnlAviso.Alignment = CType(7, VBLibrary.Threed.Constants_Alignment)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = CType(0, VBLibrary.Threed.Constants_FloodType)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(5, 305)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, VBLibrary.Threed.Constants_PictureBackgroundStyle)
        Me.pnlAviso.Size = New System.Drawing.Size(341, 19)
        Me.pnlAviso.TabIndex = 13
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(350, 303)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 11
        Me.cmdCancelaProcesso.TabStop = False
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(413, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'frmMANADGeracao
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(413, 324)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraContribuinte)
        Me.Controls.Add(Me.FraArquivos)
        Me.Controls.Add(Me.fraDestino)
        Me.Controls.Add(Me.Frame3D1_002)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.HelpContextID = 358081
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(298, 431)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmMANADGeracao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gera Arquivo"
        Me.FraContribuinte.ResumeLayout(False)
        Me.FraArquivos.ResumeLayout(False)
        Me.fraDestino.ResumeLayout(False)
        CType(Me.txtNMArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_002.ResumeLayout(False)
        CType(Me.txtPortaria, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetenciaDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents FraContribuinte As SUControls.SUFrame
    Public WithEvents chkAutonomo As SUControls.SUCheckBox
    Public WithEvents chkIncluirTomador As SUControls.SUCheckBox
    Public WithEvents FraArquivos As SUControls.SUFrame
    Public WithEvents chkFolha As SUControls.SUCheckBox
    Public WithEvents chkTrabalhadores As SUControls.SUCheckBox
    Public WithEvents chkLotacao As SUControls.SUCheckBox
    Public WithEvents chkContabilizacao As SUControls.SUCheckBox
    Public WithEvents chkProventos As SUControls.SUCheckBox
    Public WithEvents fraDestino As SUControls.SUFrame
    Public WithEvents txtNMArquivo As SUControls.SUMask
    Public WithEvents Frame3D1_002 As SUControls.SUFrame
    Public WithEvents txtPortaria As SUControls.SUMask
    Public WithEvents mskdtCompetenciaAte As SUControls.SUMask
    Public WithEvents mskdtCompetenciaDe As SUControls.SUMask
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
