Partial Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoIntegracaoLocalContabil))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskDtAte = New SUControls.SUMask()
        Me.Frame1_002 = New SUControls.SUFrame()
        Me.optProvisao = New SUControls.SUOptionButton()
        Me.optFolhaMensal = New SUControls.SUOptionButton()
        Me.Frame1_001 = New SUControls.SUFrame()
        Me.optLocDesp = New SUControls.SUOptionButton()
        Me.optLocFun = New SUControls.SUOptionButton()
        Me.Frame1_000 = New SUControls.SUFrame()
        Me.optDtPagto = New SUControls.SUOptionButton()
        Me.optDtCompetencia = New SUControls.SUOptionButton()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.mskdtDe = New SUControls.SUMask()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.pnlPercentual = New SUControls.SUPictureBox()
        Me.cmdCancela = New SUControls.SUCommandButton()
        Me.pnlCriticas = New SUControls.SUSSPanel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label3 = New SUControls.SULabel()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1_002.SuspendLayout()
        Me.Frame1_001.SuspendLayout()
        Me.Frame1_000.SuspendLayout()
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlPercentual, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlPercentual.SuspendLayout()
        Me.SuspendLayout()
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(285, 204)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Size = New System.Drawing.Size(113, 20)
        Me.mskDtAte.TabIndex = 18
        '
        'Frame1_002
        '
        Me.Frame1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1_002.Controls.Add(Me.optProvisao)
        Me.Frame1_002.Controls.Add(Me.optFolhaMensal)
        Me.Frame1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1_002.Location = New System.Drawing.Point(24, 128)
        Me.Frame1_002.Name = "Frame1_002"
        Me.Frame1_002.Size = New System.Drawing.Size(425, 32)
        Me.Frame1_002.TabIndex = 13
        Me.Frame1_002.TabStop = False
        '
        'optProvisao
        '
        Me.optProvisao.BackColor = System.Drawing.SystemColors.Control
        Me.optProvisao.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optProvisao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optProvisao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optProvisao.Location = New System.Drawing.Point(278, 10)
        Me.optProvisao.Name = "optProvisao"
        Me.optProvisao.Size = New System.Drawing.Size(77, 18)
        Me.optProvisao.TabIndex = 14
        Me.optProvisao.TabStop = True
        Me.optProvisao.Text = "&Provisão:"
        Me.optProvisao.UseVisualStyleBackColor = False
        Me.optProvisao.Visible = False
        '
        'optFolhaMensal
        '
        Me.optFolhaMensal.BackColor = System.Drawing.SystemColors.Control
        Me.optFolhaMensal.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optFolhaMensal.Checked = True
        Me.optFolhaMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFolhaMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFolhaMensal.Location = New System.Drawing.Point(77, 10)
        Me.optFolhaMensal.Name = "optFolhaMensal"
        Me.optFolhaMensal.Size = New System.Drawing.Size(95, 18)
        Me.optFolhaMensal.TabIndex = 13
        Me.optFolhaMensal.TabStop = True
        Me.optFolhaMensal.Text = "&Folha Mensal:"
        Me.optFolhaMensal.UseVisualStyleBackColor = False
        '
        'Frame1_001
        '
        Me.Frame1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1_001.Controls.Add(Me.optLocDesp)
        Me.Frame1_001.Controls.Add(Me.optLocFun)
        Me.Frame1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1_001.Location = New System.Drawing.Point(24, 162)
        Me.Frame1_001.Name = "Frame1_001"
        Me.Frame1_001.Size = New System.Drawing.Size(425, 33)
        Me.Frame1_001.TabIndex = 15
        Me.Frame1_001.TabStop = False
        '
        'optLocDesp
        '
        Me.optLocDesp.BackColor = System.Drawing.SystemColors.Control
        Me.optLocDesp.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optLocDesp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocDesp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLocDesp.Location = New System.Drawing.Point(192, 10)
        Me.optLocDesp.Name = "optLocDesp"
        Me.optLocDesp.Size = New System.Drawing.Size(163, 18)
        Me.optLocDesp.TabIndex = 16
        Me.optLocDesp.TabStop = True
        Me.optLocDesp.Text = "L&ocal Contábil da Despesa:"
        Me.optLocDesp.UseVisualStyleBackColor = False
        '
        'optLocFun
        '
        Me.optLocFun.BackColor = System.Drawing.SystemColors.Control
        Me.optLocFun.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optLocFun.Checked = True
        Me.optLocFun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLocFun.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLocFun.Location = New System.Drawing.Point(1, 10)
        Me.optLocFun.Name = "optLocFun"
        Me.optLocFun.Size = New System.Drawing.Size(171, 18)
        Me.optLocFun.TabIndex = 15
        Me.optLocFun.TabStop = True
        Me.optLocFun.Text = "Loc&al Contábil do Funcionário:"
        Me.optLocFun.UseVisualStyleBackColor = False
        '
        'Frame1_000
        '
        Me.Frame1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1_000.Controls.Add(Me.optDtPagto)
        Me.Frame1_000.Controls.Add(Me.optDtCompetencia)
        Me.Frame1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1_000.Location = New System.Drawing.Point(24, 94)
        Me.Frame1_000.Name = "Frame1_000"
        Me.Frame1_000.Size = New System.Drawing.Size(425, 31)
        Me.Frame1_000.TabIndex = 11
        Me.Frame1_000.TabStop = False
        '
        'optDtPagto
        '
        Me.optDtPagto.BackColor = System.Drawing.SystemColors.Control
        Me.optDtPagto.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtPagto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtPagto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtPagto.Location = New System.Drawing.Point(224, 10)
        Me.optDtPagto.Name = "optDtPagto"
        Me.optDtPagto.Size = New System.Drawing.Size(131, 18)
        Me.optDtPagto.TabIndex = 12
        Me.optDtPagto.Text = "&Data de Pagamento:"
        Me.optDtPagto.UseVisualStyleBackColor = False
        '
        'optDtCompetencia
        '
        Me.optDtCompetencia.BackColor = System.Drawing.SystemColors.Control
        Me.optDtCompetencia.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.optDtCompetencia.Checked = True
        Me.optDtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDtCompetencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDtCompetencia.Location = New System.Drawing.Point(33, 10)
        Me.optDtCompetencia.Name = "optDtCompetencia"
        Me.optDtCompetencia.Size = New System.Drawing.Size(139, 18)
        Me.optDtCompetencia.TabIndex = 11
        Me.optDtCompetencia.TabStop = True
        Me.optDtCompetencia.Text = "&Competência da Ficha:"
        Me.optDtCompetencia.UseVisualStyleBackColor = False
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(185, 67)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 1
        '
        'mskdtDe
        '
        Me.mskdtDe.Caption = "Data De:"
        Me.mskdtDe.ConsiderNullAsZero = False
        Me.mskdtDe.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtDe.Enabled = False
        Me.mskdtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtDe.KeyPreview = True
        Me.mskdtDe.Location = New System.Drawing.Point(116, 205)
        Me.mskdtDe.Mask = "DD/MM/YYYY"
        Me.mskdtDe.Name = "mskdtDe"
        Me.mskdtDe.Scrollbars = SUControls.SUMaskScrollbars.Top
        Me.mskdtDe.Size = New System.Drawing.Size(140, 20)
        Me.mskdtDe.TabIndex = 2
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(185, 40)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoCalculo.TabIndex = 0
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(558, 39)
        Me.sbbButtonBar.TabIndex = 3
        '
        'pnlPercentual
        '
        Me.pnlPercentual.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlPercentual.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBorderStyleNone
        Me.pnlPercentual.Controls.Add(Me.cmdCancela)
        Me.pnlPercentual.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlPercentual.ForeColor = System.Drawing.SystemColors.Control
        Me.pnlPercentual.Location = New System.Drawing.Point(56, 274)
        Me.pnlPercentual.Name = "pnlPercentual"
        Me.pnlPercentual.Size = New System.Drawing.Size(435, 18)
        Me.pnlPercentual.TabIndex = 6
        Me.pnlPercentual.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(380, -2)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(55, 22)
        Me.cmdCancela.TabIndex = 7
        Me.cmdCancela.TabStop = False
        Me.cmdCancela.Text = "C&ancela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'pnlCriticas
        '
        Me.pnlCriticas.Alignment = VBLibrary.Threed.Constants_Alignment.ssCenterMiddle
        Me.pnlCriticas.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCriticas.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSSolid
        Me.pnlCriticas.FloodType = VBLibrary.Threed.Constants_FloodType.ssNone
        Me.pnlCriticas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlCriticas.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlCriticas.Location = New System.Drawing.Point(80, 240)
        Me.pnlCriticas.Name = "pnlCriticas"
        Me.pnlCriticas.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.ssStretch
        Me.pnlCriticas.Size = New System.Drawing.Size(363, 25)
        Me.pnlCriticas.TabIndex = 17
        Me.pnlCriticas.Text = "Verificando Verbas para Integração"
        Me.pnlCriticas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlCriticas.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(48, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Sequência da Habilitação:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(67, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Tipo de Cálculo:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstrativoIntegracaoLocalContabil
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(558, 335)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.Frame1_002)
        Me.Controls.Add(Me.Frame1_001)
        Me.Controls.Add(Me.Frame1_000)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskdtDe)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.pnlPercentual)
        Me.Controls.Add(Me.pnlCriticas)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.HelpContextID = 745000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(479, 178)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmDemonstrativoIntegracaoLocalContabil"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo de Integração por Local Contábil"
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1_002.ResumeLayout(False)
        Me.Frame1_001.ResumeLayout(False)
        Me.Frame1_000.ResumeLayout(False)
        CType(Me.mskdtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlPercentual, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlPercentual.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents Frame1_002 As SUControls.SUFrame
    Public WithEvents optProvisao As SUControls.SUOptionButton
    Public WithEvents optFolhaMensal As SUControls.SUOptionButton
    Public WithEvents Frame1_001 As SUControls.SUFrame
    Public WithEvents optLocDesp As SUControls.SUOptionButton
    Public WithEvents optLocFun As SUControls.SUOptionButton
    Public WithEvents Frame1_000 As SUControls.SUFrame
    Public WithEvents optDtPagto As SUControls.SUOptionButton
    Public WithEvents optDtCompetencia As SUControls.SUOptionButton
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents mskdtDe As SUControls.SUMask
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents pnlPercentual As SUControls.SUPictureBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents pnlCriticas As SUControls.SUSSPanel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
End Class
