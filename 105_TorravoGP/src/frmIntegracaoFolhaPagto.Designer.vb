<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIntegracaoFolhaPagto
    Inherits Torravo.GP.frmBase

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
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIntegracaoFolhaPagto))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskNrConvenio = New SUControls.SUMask()
        Me.chkIntegrar = New SUControls.SUCheckBox()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskdtMovimento = New SUControls.SUMask()
        Me.MskCdVerba = New SUControls.SUMask()
        Me.pnlcopia = New SUControls.SUPictureBox()
        Me.Label2 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        Me.TxtNmArquivo = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.Dir1 = New SUControls.SUDirListBox()
        Me.File1 = New SUControls.SUFileListBox()
        Me.Label5 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.CboNmExtensao = New SUControls.SUComboBox()
        Me.Drive1 = New SUControls.SUDriveListBox()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.OptInselecionaPasep = New SUControls.SUOptionButton()
        Me.OptInSelecionaPis = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Label1_002 = New SUControls.SULabel()
        CType(Me.mskNrConvenio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlcopia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlcopia.SuspendLayout()
        CType(Me.TxtNmArquivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.File1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskNrConvenio
        '
        Me.mskNrConvenio.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.mskNrConvenio.Caption = "Número do Convênio:"
        Me.mskNrConvenio.ConsiderNullAsZero = False
        Me.mskNrConvenio.DataType = SUControls.SUMaskDataType.Integer
        Me.mskNrConvenio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrConvenio.KeyPreview = True
        Me.mskNrConvenio.Location = New System.Drawing.Point(118, 168)
        Me.mskNrConvenio.Mask = "#####0"
        Me.mskNrConvenio.Name = "mskNrConvenio"
        Me.mskNrConvenio.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskNrConvenio.Size = New System.Drawing.Size(161, 20)
        Me.mskNrConvenio.TabIndex = 3
        '
        'chkIntegrar
        '
        Me.chkIntegrar.BackColor = System.Drawing.SystemColors.Control
        Me.chkIntegrar.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkIntegrar.Checked = True
        Me.chkIntegrar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkIntegrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkIntegrar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkIntegrar.Location = New System.Drawing.Point(122, 191)
        Me.chkIntegrar.Name = "chkIntegrar"
        Me.chkIntegrar.Size = New System.Drawing.Size(123, 20)
        Me.chkIntegrar.TabIndex = 4
        Me.chkIntegrar.Text = "&Integrar Movimento:"
        Me.chkIntegrar.UseVisualStyleBackColor = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(231, 116)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskdtMovimento
        '
        Me.mskdtMovimento.Caption = "Mês/Ano do Salário Mínimo para Pagamento:"
        Me.mskdtMovimento.ConsiderNullAsZero = False
        Me.mskdtMovimento.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMovimento.KeyPreview = True
        Me.mskdtMovimento.Location = New System.Drawing.Point(6, 90)
        Me.mskdtMovimento.Mask = "MM/YYYY"
        Me.mskdtMovimento.Name = "mskdtMovimento"
        Me.mskdtMovimento.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskdtMovimento.Size = New System.Drawing.Size(283, 20)
        Me.mskdtMovimento.TabIndex = 0
        '
        'MskCdVerba
        '
        Me.MskCdVerba.Alignment = SUControls.SUMaskAlignment.Vertical
        Me.MskCdVerba.Caption = "Verba de Pagamento:"
        Me.MskCdVerba.ConsiderNullAsZero = False
        Me.MskCdVerba.DataType = SUControls.SUMaskDataType.Integer
        Me.MskCdVerba.DescriptionLength = 30
        Me.MskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskCdVerba.HelpButton = True
        Me.MskCdVerba.KeyPreview = True
        Me.MskCdVerba.Location = New System.Drawing.Point(119, 143)
        Me.MskCdVerba.Mask = "####0"
        Me.MskCdVerba.Name = "MskCdVerba"
        Me.MskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.MskCdVerba.Size = New System.Drawing.Size(511, 20)
        Me.MskCdVerba.TabIndex = 2
        '
        'pnlcopia
        '
        Me.pnlcopia.BackColor = System.Drawing.SystemColors.Control
        Me.pnlcopia.BorderStyle = CType(0, VBLibrary.VB6BorderStyleConstants)
        Me.pnlcopia.Controls.Add(Me.Label2)
        Me.pnlcopia.Controls.Add(Me.Label3)
        Me.pnlcopia.Controls.Add(Me.TxtNmArquivo)
        Me.pnlcopia.Controls.Add(Me.Label4)
        Me.pnlcopia.Controls.Add(Me.Dir1)
        Me.pnlcopia.Controls.Add(Me.File1)
        Me.pnlcopia.Controls.Add(Me.Label5)
        Me.pnlcopia.Controls.Add(Me.Label1_000)
        Me.pnlcopia.Controls.Add(Me.CboNmExtensao)
        Me.pnlcopia.Controls.Add(Me.Drive1)
        Me.pnlcopia.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlcopia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlcopia.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlcopia.Location = New System.Drawing.Point(0, 226)
        Me.pnlcopia.Name = "pnlcopia"
        Me.pnlcopia.Size = New System.Drawing.Size(639, 199)
        Me.pnlcopia.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(74, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 15)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Nome do Arquivo:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(368, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Pastas:"
        '
        'TxtNmArquivo
        '
        Me.TxtNmArquivo.ConsiderNullAsZero = False
        Me.TxtNmArquivo.Enabled = False
        Me.TxtNmArquivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNmArquivo.KeyPreview = True
        Me.TxtNmArquivo.Location = New System.Drawing.Point(74, 24)
        Me.TxtNmArquivo.MaxLength = 32767
        Me.TxtNmArquivo.Name = "TxtNmArquivo"
        Me.TxtNmArquivo.Size = New System.Drawing.Size(197, 20)
        Me.TxtNmArquivo.TabIndex = 9
        Me.TxtNmArquivo.TabStop = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(368, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(199, 15)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Pastas:"
        '
        'Dir1
        '
        Me.Dir1.BackColor = System.Drawing.Color.White
        Me.Dir1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Dir1.Location = New System.Drawing.Point(368, 44)
        Me.Dir1.Name = "Dir1"
        Me.Dir1.Size = New System.Drawing.Size(197, 96)
        Me.Dir1.TabIndex = 5
        '
        'File1
        '
        Me.File1.Appearance = CType(0, VBLibrary.VB6AppearanceConstants)
        Me.File1.BackColor = System.Drawing.Color.White
        Me.File1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.File1.Location = New System.Drawing.Point(74, 48)
        Me.File1.Name = "File1"
        Me.File1.Pattern = "fpsf*.*"
        Me.File1.Size = New System.Drawing.Size(197, 93)
        Me.File1.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(74, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Exibir arquivos do tipo:"
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(368, 154)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(141, 13)
        Me.Label1_000.TabIndex = 19
        Me.Label1_000.Text = "Unidade:"
        '
        'CboNmExtensao
        '
        Me.CboNmExtensao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CboNmExtensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboNmExtensao.Location = New System.Drawing.Point(74, 170)
        Me.CboNmExtensao.Name = "CboNmExtensao"
        Me.CboNmExtensao.Size = New System.Drawing.Size(197, 21)
        Me.CboNmExtensao.Style = CType(2, VBLibrary.VBRUN.ComboBoxConstants)
        Me.CboNmExtensao.TabIndex = 7
        '
        'Drive1
        '
        Me.Drive1.BackColor = System.Drawing.Color.White
        Me.Drive1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Drive1.Location = New System.Drawing.Point(368, 170)
        Me.Drive1.Name = "Drive1"
        Me.Drive1.Size = New System.Drawing.Size(197, 21)
        Me.Drive1.TabIndex = 6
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
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.OptInselecionaPasep)
        Me.Frame3D1.Controls.Add(Me.OptInSelecionaPis)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(2, 41)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(443, 35)
        Me.Frame3D1.TabIndex = 10
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Seleção"
        '
        'OptInselecionaPasep
        '
        Me.OptInselecionaPasep.BackColor = System.Drawing.SystemColors.Control
        Me.OptInselecionaPasep.Checked = True
        Me.OptInselecionaPasep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInselecionaPasep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInselecionaPasep.Location = New System.Drawing.Point(76, 10)
        Me.OptInselecionaPasep.Name = "OptInselecionaPasep"
        Me.OptInselecionaPasep.Size = New System.Drawing.Size(79, 19)
        Me.OptInselecionaPasep.TabIndex = 10
        Me.OptInselecionaPasep.TabStop = True
        Me.OptInselecionaPasep.Text = "PAS&EP"
        Me.OptInselecionaPasep.UseVisualStyleBackColor = False
        '
        'OptInSelecionaPis
        '
        Me.OptInSelecionaPis.BackColor = System.Drawing.SystemColors.Control
        Me.OptInSelecionaPis.Enabled = False
        Me.OptInSelecionaPis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInSelecionaPis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInSelecionaPis.Location = New System.Drawing.Point(321, 12)
        Me.OptInSelecionaPis.Name = "OptInSelecionaPis"
        Me.OptInSelecionaPis.Size = New System.Drawing.Size(73, 18)
        Me.OptInSelecionaPis.TabIndex = 11
        Me.OptInSelecionaPis.Text = "PI&S"
        Me.OptInSelecionaPis.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, VBLibrary.VBRUN.AlignConstants)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton3.AccessKey = "G"
        SuButtonBarButton3.Enabled = False
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Gera"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 14
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = CType(0, VBLibrary.VB6BackStyleConstants)
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(112, 120)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(117, 20)
        Me.Label1_002.TabIndex = 17
        Me.Label1_002.Text = "Tipo de Cálculo:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmIntegracaoFolhaPagto
        '
        Me.BorderStyle = CType(1, VBLibrary.VBRUN.FormBorderStyleConstants)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(639, 425)
        Me.Controls.Add(Me.pnlcopia)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskNrConvenio)
        Me.Controls.Add(Me.chkIntegrar)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.mskdtMovimento)
        Me.Controls.Add(Me.MskCdVerba)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.Label1_002)
        Me.HelpContextID = 131000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(198, 279)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmIntegracaoFolhaPagto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Integração com a Folha de Pagamento"
        CType(Me.mskNrConvenio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlcopia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlcopia.ResumeLayout(False)
        CType(Me.TxtNmArquivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dir1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.File1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Drive1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents mskNrConvenio As SUControls.SUMask
    Public WithEvents chkIntegrar As SUControls.SUCheckBox
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskdtMovimento As SUControls.SUMask
    Public WithEvents MskCdVerba As SUControls.SUMask
    Public WithEvents pnlcopia As SUControls.SUPictureBox
    Public WithEvents CboNmExtensao As SUControls.SUComboBox
    Public WithEvents TxtNmArquivo As SUControls.SUMask
    Public WithEvents File1 As SUControls.SUFileListBox
    Public WithEvents Dir1 As SUControls.SUDirListBox
    Public WithEvents Drive1 As SUControls.SUDriveListBox
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents cmd As SUControls.SUCommonDialog
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents OptInselecionaPasep As SUControls.SUOptionButton
    Public WithEvents OptInSelecionaPis As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Label1_002 As SUControls.SULabel
End Class
