Partial Class frmSaldoDespesa
    Inherits SUControls.SUForm

    'Requerida pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Ele pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSaldoDespesa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.mskCampoFoco = New SUControls.SUMask()
        Me.fraOrgaoUnidade = New SUControls.SUFrame()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.mskcdOrgao = New SUControls.SUMask()
        Me.mskcdDepartamento = New SUControls.SUMask()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.chkListaOrgao = New SUControls.SUCheckBox()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraOpcao = New SUControls.SUFrame()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.optOpcao_000 = New SUControls.SUOptionButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.mskCdDespesa = New SUControls.SUMask()
        Me.lblProgramaTrabalho = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.mskCampoFoco, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcao.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskCampoFoco
        '
        Me.mskCampoFoco.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCampoFoco.BackColor = System.Drawing.Color.Yellow
        Me.mskCampoFoco.ConsiderNullAsZero = False
        Me.mskCampoFoco.DataType = SUControls.SUMaskDataType.Alphanumeric
        Me.mskCampoFoco.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCampoFoco.KeyPreview = True
        Me.mskCampoFoco.Location = New System.Drawing.Point(470, 249)
        Me.mskCampoFoco.Mask = "#####"
        Me.mskCampoFoco.Name = "mskCampoFoco"
        Me.mskCampoFoco.Required = True
        Me.mskCampoFoco.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskCampoFoco.Size = New System.Drawing.Size(45, 20)
        Me.mskCampoFoco.TabIndex = 12
        Me.mskCampoFoco.Visible = False
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 246)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(517, 93)
        Me.fraOrgaoUnidade.TabIndex = 8
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgao/Unidade"
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.Alphanumeric
        Me.mskcdUnidade.DescriptionLength = 30
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(4, 43)
        Me.mskcdUnidade.Mask = "##"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskcdUnidade.Size = New System.Drawing.Size(510, 20)
        Me.mskcdUnidade.TabIndex = 9
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.Alphanumeric
        Me.mskcdOrgao.DescriptionLength = 30
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 19)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskcdOrgao.Size = New System.Drawing.Size(430, 20)
        Me.mskcdOrgao.TabIndex = 8
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdDepartamento.Caption = "Unidade Executora:"
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.Alphanumeric
        Me.mskcdDepartamento.DescriptionLength = 30
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(20, 67)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskcdDepartamento.Size = New System.Drawing.Size(494, 20)
        Me.mskcdDepartamento.TabIndex = 10
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.chkListaOrgao)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(388, 154)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(133, 45)
        Me.Frame3D4.TabIndex = 4
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Listar"
        '
        'chkListaOrgao
        '
        Me.chkListaOrgao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaOrgao.Location = New System.Drawing.Point(20, 20)
        Me.chkListaOrgao.Name = "chkListaOrgao"
        Me.chkListaOrgao.Size = New System.Drawing.Size(106, 18)
        Me.chkListaOrgao.TabIndex = 4
        Me.chkListaOrgao.Text = "Li&star por Órgão"
        Me.chkListaOrgao.UseVisualStyleBackColor = False
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskcdUG)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 39)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(517, 53)
        Me.Frame3D3.TabIndex = 0
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Alphanumeric
        Me.mskcdUG.DescriptionLength = 30
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Required = True
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskcdUG.Size = New System.Drawing.Size(439, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcao_002)
        Me.fraOpcao.Controls.Add(Me.optOpcao_001)
        Me.fraOpcao.Controls.Add(Me.optOpcao_000)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(4, 202)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(517, 41)
        Me.fraOpcao.TabIndex = 5
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(363, 15)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(65, 18)
        Me.optOpcao_002.TabIndex = 7
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Todas"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(187, 15)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(171, 18)
        Me.optOpcao_001.TabIndex = 6
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "&Desdobramento da Despesa"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(51, 15)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(121, 18)
        Me.optOpcao_000.TabIndex = 5
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "Despesa &Principal"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskdtInicial)
        Me.Frame3D2.Controls.Add(Me.mskdtFinal)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(4, 154)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(375, 45)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Dado
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(16, 16)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskdtInicial.Size = New System.Drawing.Size(164, 20)
        Me.mskdtInicial.TabIndex = 2
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Calendario
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Dado
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(192, 16)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskdtFinal.Size = New System.Drawing.Size(160, 20)
        Me.mskdtFinal.TabIndex = 3
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Calendario
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskCdDespesa)
        Me.Frame3D1.Controls.Add(Me.lblProgramaTrabalho)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 94)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(517, 57)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Despesa"
        '
        'mskCdDespesa
        '
        Me.mskCdDespesa.Alignment = SUControls.SUMaskAlignment.Esquerda
        Me.mskCdDespesa.Caption = "Código:"
        Me.mskCdDespesa.ConsiderNullAsZero = False
        Me.mskCdDespesa.DataType = SUControls.SUMaskDataType.Alphanumeric
        Me.mskCdDespesa.DescriptionLength = 35
        Me.mskCdDespesa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdDespesa.HelpButton = True
        Me.mskCdDespesa.KeyPreview = True
        Me.mskCdDespesa.Location = New System.Drawing.Point(12, 13)
        Me.mskCdDespesa.Mask = "#####"
        Me.mskCdDespesa.Name = "mskCdDespesa"
        Me.mskCdDespesa.Required = True
        Me.mskCdDespesa.Scrollbars = SUControls.SUMaskScrollbars.Nenhuma
        Me.mskCdDespesa.Size = New System.Drawing.Size(499, 20)
        Me.mskCdDespesa.TabIndex = 1
        '
        'lblProgramaTrabalho
        '
        Me.lblProgramaTrabalho.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProgramaTrabalho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramaTrabalho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProgramaTrabalho.Location = New System.Drawing.Point(125, 36)
        Me.lblProgramaTrabalho.Name = "lblProgramaTrabalho"
        Me.lblProgramaTrabalho.Size = New System.Drawing.Size(385, 13)
        Me.lblProgramaTrabalho.TabIndex = 18
        Me.lblProgramaTrabalho.Text = " "
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(526, 39)
        Me.sbbButtonBar.TabIndex = 25
        '
        'frmSaldoDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(526, 343)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskCampoFoco)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.fraOpcao)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(490, 134)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSaldoDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Saldo da Despesa"
        CType(Me.mskCampoFoco, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcao.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskCdDespesa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents mskCampoFoco As SUControls.SUMask
    Public WithEvents fraOrgaoUnidade As SUControls.SUFrame
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents mskcdOrgao As SUControls.SUMask
    Public WithEvents mskcdDepartamento As SUControls.SUMask
    Public WithEvents Frame3D4 As SUControls.SUFrame
    Public WithEvents chkListaOrgao As SUControls.SUCheckBox
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskCdDespesa As SUControls.SUMask
    Public WithEvents lblProgramaTrabalho As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
