<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormula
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
        Dim SuButtonBarButton24 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton25 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton28 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormula))
        Dim SuButtonBarButton26 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout3 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Me.txtTraduz = New SUControls.SUMask()
        Me.chkConsiderarRetificacaoMovimentoComplementar = New SUControls.SUCheckBox()
        Me.chkConsiderarRetificacaoMovimento = New SUControls.SUCheckBox()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraParcela = New SUControls.SUFrame()
        Me.trgParcela = New SUControls.SUGrid()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.chkComplementoResultado = New SUControls.SUCheckBox()
        Me.chkComplemento = New SUControls.SUCheckBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.chkBaseCalculoResultado = New SUControls.SUCheckBox()
        Me.chkBaseCalculo = New SUControls.SUCheckBox()
        Me.cmdNova = New SUControls.SUCommandButton()
        Me.cmdInsere = New SUControls.SUCommandButton()
        Me.txtdsFormula = New SUControls.SUMask()
        Me.mskcdFormula = New SUControls.SUMask()
        Me.mskCdVerba = New SUControls.SUMask()
        Me.trgVerbas = New SUControls.SUGrid()
        Me.frmComponente = New SUControls.SUFrame()
        Me.trgComponente = New SUControls.SUGrid()
        Me.Picture1 = New SUControls.SUPictureBox()
        Me.mskCdConteudo = New SUControls.SUMask()
        Me.cboLancamento = New SUControls.SUComboBox()
        Me.cboMes = New SUControls.SUComboBox()
        Me.cboOperacao = New SUControls.SUComboBox()
        Me.Label3 = New SUControls.SULabel()
        Me.Label4 = New SUControls.SULabel()
        Me.Label5 = New SUControls.SULabel()
        Me.Label6 = New SUControls.SULabel()
        Me.cmdConsultaVerbaFormula = New SUControls.SUFocusButton()
        Me.lblVerba = New SUControls.SULabel()
        Me.lblIncidenciaPessoa = New SUControls.SULabel()
        CType(Me.txtTraduz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraParcela.SuspendLayout()
        CType(Me.trgParcela, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        CType(Me.txtdsFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmComponente.SuspendLayout()
        CType(Me.trgComponente, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdConteudo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtTraduz
        '
        Me.txtTraduz.ConsiderNullAsZero = False
        Me.txtTraduz.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTraduz.KeyPreview = True
        Me.txtTraduz.Location = New System.Drawing.Point(679, 39)
        Me.txtTraduz.MaxLength = 32767
        Me.txtTraduz.MultiLine = True
        Me.txtTraduz.Name = "txtTraduz"
        Me.txtTraduz.Size = New System.Drawing.Size(46, 26)
        Me.txtTraduz.TabIndex = 11
        Me.txtTraduz.Text = "Text1"
        Me.txtTraduz.Visible = False
        '
        'chkConsiderarRetificacaoMovimentoComplementar
        '
        Me.chkConsiderarRetificacaoMovimentoComplementar.AutoSize = True
        Me.chkConsiderarRetificacaoMovimentoComplementar.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarRetificacaoMovimentoComplementar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarRetificacaoMovimentoComplementar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarRetificacaoMovimentoComplementar.Location = New System.Drawing.Point(236, 444)
        Me.chkConsiderarRetificacaoMovimentoComplementar.Name = "chkConsiderarRetificacaoMovimentoComplementar"
        Me.chkConsiderarRetificacaoMovimentoComplementar.Size = New System.Drawing.Size(291, 17)
        Me.chkConsiderarRetificacaoMovimentoComplementar.TabIndex = 9
        Me.chkConsiderarRetificacaoMovimentoComplementar.Text = "Considerar a Retificação do &Movimento e Complementar"
        Me.chkConsiderarRetificacaoMovimentoComplementar.UseVisualStyleBackColor = False
        '
        'chkConsiderarRetificacaoMovimento
        '
        Me.chkConsiderarRetificacaoMovimento.AutoSize = True
        Me.chkConsiderarRetificacaoMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsiderarRetificacaoMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkConsiderarRetificacaoMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsiderarRetificacaoMovimento.Location = New System.Drawing.Point(12, 444)
        Me.chkConsiderarRetificacaoMovimento.Name = "chkConsiderarRetificacaoMovimento"
        Me.chkConsiderarRetificacaoMovimento.Size = New System.Drawing.Size(212, 17)
        Me.chkConsiderarRetificacaoMovimento.TabIndex = 8
        Me.chkConsiderarRetificacaoMovimento.Text = "C&onsiderar a Retificação do Movimento"
        Me.chkConsiderarRetificacaoMovimento.UseVisualStyleBackColor = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = CType(7, Short)
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BackStyle = CType(0, Short)
        Me.pnlAviso.BorderStyle = CType(1, Short)
        Me.pnlAviso.FloodType = CType(0, Short)
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(174, 11)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = CType(2, Short)
        Me.pnlAviso.Size = New System.Drawing.Size(335, 25)
        Me.pnlAviso.TabIndex = 12
        Me.pnlAviso.Text = "Aguarde... Verificação da Sequência de Cálculo."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton24.AccessKey = "G"
        SuButtonBarButton24.Default = True
        SuButtonBarButton24.Enabled = False
        SuButtonBarButton24.Text = "Grava"
        SuButtonBarButton25.AccessKey = "E"
        SuButtonBarButton25.CausesValidation = False
        SuButtonBarButton25.Default = True
        SuButtonBarButton25.Enabled = False
        SuButtonBarButton25.Text = "Exclui"
        SuButtonBarButton28.AccessKey = "I"
        SuButtonBarButton28.Default = True
        SuButtonBarButton28.Text = "Imprime"
        SuButtonBarButton9.AccessKey = "T"
        SuButtonBarButton9.Picture = CType(resources.GetObject("SuButtonBarButton9.Picture"), System.Drawing.Image)
        SuButtonBarButton9.Text = "Traduz"
        SuButtonBarButton26.AccessKey = "L"
        SuButtonBarButton26.CausesValidation = False
        SuButtonBarButton26.Default = True
        SuButtonBarButton26.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton24)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton25)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton28)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton26)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(691, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'fraParcela
        '
        Me.fraParcela.BackColor = System.Drawing.SystemColors.Control
        Me.fraParcela.Controls.Add(Me.trgParcela)
        Me.fraParcela.Controls.Add(Me.Frame3D2)
        Me.fraParcela.Controls.Add(Me.Frame3D1)
        Me.fraParcela.Controls.Add(Me.cmdNova)
        Me.fraParcela.Controls.Add(Me.cmdInsere)
        Me.fraParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParcela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParcela.Location = New System.Drawing.Point(7, 67)
        Me.fraParcela.Name = "fraParcela"
        Me.fraParcela.Size = New System.Drawing.Size(676, 180)
        Me.fraParcela.TabIndex = 2
        Me.fraParcela.TabStop = False
        Me.fraParcela.Text = "Parcelas da Fórmula"
        '
        'trgParcela
        '
        Me.trgParcela.AutoRedraw = True
        Me.trgParcela.FillStyle = CType(0, Short)
        Me.trgParcela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgParcela.HeaderVisible = False
        Me.trgParcela.KeyPreview = True
        SUGridColumn8.Editable = True
        SUGridColumn8.Mask = "&&&&&"
        SUGridColumn8.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn8.VListStyle = 0
        SUGridColumn8.ZeroIsValid = False
        SUGridColumn9.Editable = True
        SUGridColumn9.Mask = "&&&&&"
        SUGridColumn9.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn9.VListStyle = 0
        SUGridColumn9.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn8)
        SUGridLayout1.Columns.Add(SUGridColumn9)
        Me.trgParcela.Layouts.Add(SUGridLayout1)
        Me.trgParcela.Location = New System.Drawing.Point(8, 20)
        Me.trgParcela.MarqueeStyle = SUControls.SUGridMarqueeStyle.FullRowSelect
        Me.trgParcela.Name = "trgParcela"
        Me.trgParcela.Size = New System.Drawing.Size(661, 109)
        Me.trgParcela.TabIndex = 32
        Me.trgParcela.UserLayout = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.chkComplementoResultado)
        Me.Frame3D2.Controls.Add(Me.chkComplemento)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(170, 138)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(152, 34)
        Me.Frame3D2.TabIndex = 15
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Complemento"
        '
        'chkComplementoResultado
        '
        Me.chkComplementoResultado.AutoSize = True
        Me.chkComplementoResultado.BackColor = System.Drawing.SystemColors.Control
        Me.chkComplementoResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComplementoResultado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComplementoResultado.Location = New System.Drawing.Point(71, 15)
        Me.chkComplementoResultado.Name = "chkComplementoResultado"
        Me.chkComplementoResultado.Size = New System.Drawing.Size(74, 17)
        Me.chkComplementoResultado.TabIndex = 16
        Me.chkComplementoResultado.Text = "Re&sultado"
        Me.chkComplementoResultado.UseVisualStyleBackColor = False
        '
        'chkComplemento
        '
        Me.chkComplemento.AutoSize = True
        Me.chkComplemento.BackColor = System.Drawing.SystemColors.Control
        Me.chkComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComplemento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComplemento.Location = New System.Drawing.Point(7, 15)
        Me.chkComplemento.Name = "chkComplemento"
        Me.chkComplemento.Size = New System.Drawing.Size(62, 17)
        Me.chkComplemento.TabIndex = 17
        Me.chkComplemento.Text = "P&arcela"
        Me.chkComplemento.UseVisualStyleBackColor = False
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.chkBaseCalculoResultado)
        Me.Frame3D1.Controls.Add(Me.chkBaseCalculo)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(9, 137)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(152, 35)
        Me.Frame3D1.TabIndex = 18
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Base de Cálculo"
        '
        'chkBaseCalculoResultado
        '
        Me.chkBaseCalculoResultado.AutoSize = True
        Me.chkBaseCalculoResultado.BackColor = System.Drawing.SystemColors.Control
        Me.chkBaseCalculoResultado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBaseCalculoResultado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBaseCalculoResultado.Location = New System.Drawing.Point(75, 16)
        Me.chkBaseCalculoResultado.Name = "chkBaseCalculoResultado"
        Me.chkBaseCalculoResultado.Size = New System.Drawing.Size(74, 17)
        Me.chkBaseCalculoResultado.TabIndex = 19
        Me.chkBaseCalculoResultado.Text = "&Resultado"
        Me.chkBaseCalculoResultado.UseVisualStyleBackColor = False
        '
        'chkBaseCalculo
        '
        Me.chkBaseCalculo.AutoSize = True
        Me.chkBaseCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.chkBaseCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBaseCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBaseCalculo.Location = New System.Drawing.Point(6, 16)
        Me.chkBaseCalculo.Name = "chkBaseCalculo"
        Me.chkBaseCalculo.Size = New System.Drawing.Size(62, 17)
        Me.chkBaseCalculo.TabIndex = 22
        Me.chkBaseCalculo.Text = "&Parcela"
        Me.chkBaseCalculo.UseVisualStyleBackColor = False
        '
        'cmdNova
        '
        Me.cmdNova.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNova.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNova.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNova.Location = New System.Drawing.Point(374, 139)
        Me.cmdNova.Name = "cmdNova"
        Me.cmdNova.Size = New System.Drawing.Size(112, 31)
        Me.cmdNova.TabIndex = 2
        Me.cmdNova.Tag = "Click neste botão para adicionar uma nova parcela"
        Me.cmdNova.Text = "&Nova Parcela"
        Me.cmdNova.UseVisualStyleBackColor = False
        '
        'cmdInsere
        '
        Me.cmdInsere.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInsere.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsere.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInsere.Location = New System.Drawing.Point(488, 139)
        Me.cmdInsere.Name = "cmdInsere"
        Me.cmdInsere.Size = New System.Drawing.Size(112, 31)
        Me.cmdInsere.TabIndex = 3
        Me.cmdInsere.Tag = "Click neste botão para inserir uma nova parcela"
        Me.cmdInsere.Text = "Insere Par&cela"
        Me.cmdInsere.UseVisualStyleBackColor = False
        '
        'txtdsFormula
        '
        Me.txtdsFormula.Caption = "Descrição:"
        Me.txtdsFormula.ConsiderNullAsZero = False
        Me.txtdsFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFormula.KeyPreview = True
        Me.txtdsFormula.Location = New System.Drawing.Point(137, 46)
        Me.txtdsFormula.MaxLength = 50
        Me.txtdsFormula.Name = "txtdsFormula"
        Me.txtdsFormula.Size = New System.Drawing.Size(401, 20)
        Me.txtdsFormula.TabIndex = 1
        Me.txtdsFormula.Tag = "Descrição da Fórmula"
        '
        'mskcdFormula
        '
        Me.mskcdFormula.Alignment = SUControls.SUMaskAlignment.Leftcdescr
        Me.mskcdFormula.Caption = "Fórmula:"
        Me.mskcdFormula.ConsiderNullAsZero = False
        Me.mskcdFormula.DataType = SUControls.SUMaskDataType.AllCaps
        Me.mskcdFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFormula.HelpButton = True
        Me.mskcdFormula.KeyPreview = True
        Me.mskcdFormula.Location = New System.Drawing.Point(24, 46)
        Me.mskcdFormula.Mask = "####"
        Me.mskcdFormula.Name = "mskcdFormula"
        Me.mskcdFormula.Scrollbars = SUControls.SUMaskScrollbars.NoScroll
        Me.mskcdFormula.Size = New System.Drawing.Size(108, 20)
        Me.mskcdFormula.TabIndex = 0
        Me.mskcdFormula.Tag = "Código que identifica a Fórmula no Sistema"
        '
        'mskCdVerba
        '
        Me.mskCdVerba.Alignment = SUControls.SUMaskAlignment.Leftcdescr
        Me.mskCdVerba.Caption = "Verbas a desprezar a retificação:"
        Me.mskCdVerba.ConsiderNullAsZero = False
        Me.mskCdVerba.DataType = SUControls.SUMaskDataType.AllCaps
        Me.mskCdVerba.DescriptionLength = 35
        Me.mskCdVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdVerba.HelpButton = True
        Me.mskCdVerba.KeyPreview = True
        Me.mskCdVerba.Location = New System.Drawing.Point(37, 464)
        Me.mskCdVerba.Mask = "###0"
        Me.mskCdVerba.Name = "mskCdVerba"
        Me.mskCdVerba.Scrollbars = SUControls.SUMaskScrollbars.NoScroll
        Me.mskCdVerba.Size = New System.Drawing.Size(611, 20)
        Me.mskCdVerba.TabIndex = 10
        Me.mskCdVerba.Tag = "Código do Lançamento"
        '
        'trgVerbas
        '
        Me.trgVerbas.AutoRedraw = True
        Me.trgVerbas.FillStyle = CType(0, Short)
        Me.trgVerbas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgVerbas.KeyPreview = True
        SUGridColumn10.Editable = True
        SUGridColumn10.Mask = "&&&&&"
        SUGridColumn10.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn10.VListStyle = 0
        SUGridColumn10.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Mask = "&&&&&"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn11.VListStyle = 0
        SUGridColumn11.ZeroIsValid = False
        SUGridLayout2.Columns.Add(SUGridColumn10)
        SUGridLayout2.Columns.Add(SUGridColumn11)
        Me.trgVerbas.Layouts.Add(SUGridLayout2)
        Me.trgVerbas.Location = New System.Drawing.Point(8, 487)
        Me.trgVerbas.Name = "trgVerbas"
        Me.trgVerbas.Size = New System.Drawing.Size(665, 52)
        Me.trgVerbas.TabIndex = 30
        Me.trgVerbas.UserLayout = False
        '
        'frmComponente
        '
        Me.frmComponente.BackColor = System.Drawing.SystemColors.Control
        Me.frmComponente.Controls.Add(Me.trgComponente)
        Me.frmComponente.Controls.Add(Me.Picture1)
        Me.frmComponente.Controls.Add(Me.mskCdConteudo)
        Me.frmComponente.Controls.Add(Me.cboLancamento)
        Me.frmComponente.Controls.Add(Me.pnlAviso)
        Me.frmComponente.Controls.Add(Me.cboMes)
        Me.frmComponente.Controls.Add(Me.cboOperacao)
        Me.frmComponente.Controls.Add(Me.Label3)
        Me.frmComponente.Controls.Add(Me.Label4)
        Me.frmComponente.Controls.Add(Me.Label5)
        Me.frmComponente.Controls.Add(Me.Label6)
        Me.frmComponente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmComponente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmComponente.Location = New System.Drawing.Point(8, 251)
        Me.frmComponente.Name = "frmComponente"
        Me.frmComponente.Size = New System.Drawing.Size(673, 183)
        Me.frmComponente.TabIndex = 4
        Me.frmComponente.TabStop = False
        Me.frmComponente.Text = "Componentes da Parcela"
        '
        'trgComponente
        '
        Me.trgComponente.AutoRedraw = True
        Me.trgComponente.FillStyle = CType(0, Short)
        Me.trgComponente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgComponente.KeyPreview = True
        SUGridColumn12.Editable = True
        SUGridColumn12.Mask = "&&&&&"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn12.VListStyle = 0
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Editable = True
        SUGridColumn13.Mask = "&&&&&"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.Automatic
        SUGridColumn13.VListStyle = 0
        SUGridColumn13.ZeroIsValid = False
        SUGridLayout3.Columns.Add(SUGridColumn12)
        SUGridLayout3.Columns.Add(SUGridColumn13)
        Me.trgComponente.Layouts.Add(SUGridLayout3)
        Me.trgComponente.Location = New System.Drawing.Point(4, 56)
        Me.trgComponente.Name = "trgComponente"
        Me.trgComponente.Size = New System.Drawing.Size(661, 124)
        Me.trgComponente.TabIndex = 31
        Me.trgComponente.UserLayout = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = CType(0, Short)
        Me.Picture1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.Control
        Me.Picture1.Location = New System.Drawing.Point(688, 32)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(16, 12)
        Me.Picture1.TabIndex = 21
        '
        'mskCdConteudo
        '
        Me.mskCdConteudo.Alignment = SUControls.SUMaskAlignment.Leftcdescr
        Me.mskCdConteudo.ConsiderNullAsZero = False
        Me.mskCdConteudo.DataType = SUControls.SUMaskDataType.AllCaps
        Me.mskCdConteudo.DescriptionLength = 25
        Me.mskCdConteudo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdConteudo.HelpButton = True
        Me.mskCdConteudo.KeyPreview = True
        Me.mskCdConteudo.Location = New System.Drawing.Point(197, 29)
        Me.mskCdConteudo.Mask = "###0"
        Me.mskCdConteudo.Name = "mskCdConteudo"
        Me.mskCdConteudo.Scrollbars = SUControls.SUMaskScrollbars.NoScroll
        Me.mskCdConteudo.Size = New System.Drawing.Size(336, 20)
        Me.mskCdConteudo.TabIndex = 5
        Me.mskCdConteudo.Tag = "Código do Lançamento"
        '
        'cboLancamento
        '
        Me.cboLancamento.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLancamento.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLancamento.Location = New System.Drawing.Point(5, 29)
        Me.cboLancamento.Name = "cboLancamento"
        Me.cboLancamento.Size = New System.Drawing.Size(186, 22)
        Me.cboLancamento.Style = CType(2, Short)
        Me.cboLancamento.TabIndex = 4
        Me.cboLancamento.Tag = "Tipos de Lançamentos"
        '
        'cboMes
        '
        Me.cboMes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMes.Location = New System.Drawing.Point(545, 28)
        Me.cboMes.Name = "cboMes"
        Me.cboMes.Size = New System.Drawing.Size(42, 21)
        Me.cboMes.Style = CType(2, Short)
        Me.cboMes.TabIndex = 6
        Me.cboMes.Tag = "Mês de referência do componente"
        '
        'cboOperacao
        '
        Me.cboOperacao.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOperacao.Location = New System.Drawing.Point(620, 28)
        Me.cboOperacao.Name = "cboOperacao"
        Me.cboOperacao.Size = New System.Drawing.Size(38, 21)
        Me.cboOperacao.Style = CType(2, Short)
        Me.cboOperacao.TabIndex = 7
        Me.cboOperacao.Tag = "Operação a ser aplicada ao componente"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = CType(0, Short)
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(5, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 26
        Me.Label3.Text = "Lançamento"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = CType(0, Short)
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(186, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 14)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "Conteúdo"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = CType(0, Short)
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(543, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Ref."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = CType(0, Short)
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(607, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Operação"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdConsultaVerbaFormula
        '
        Me.cmdConsultaVerbaFormula.AutoSize = True
        Me.cmdConsultaVerbaFormula.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdConsultaVerbaFormula.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdConsultaVerbaFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsultaVerbaFormula.Image = CType(resources.GetObject("cmdConsultaVerbaFormula.Image"), System.Drawing.Image)
        Me.cmdConsultaVerbaFormula.Location = New System.Drawing.Point(633, 43)
        Me.cmdConsultaVerbaFormula.Name = "cmdConsultaVerbaFormula"
        Me.cmdConsultaVerbaFormula.Picture = CType(resources.GetObject("cmdConsultaVerbaFormula.Picture"), System.Drawing.Image)
        Me.cmdConsultaVerbaFormula.Size = New System.Drawing.Size(24, 24)
        Me.cmdConsultaVerbaFormula.Style = CType(1, Short)
        Me.cmdConsultaVerbaFormula.TabIndex = 34
        Me.cmdConsultaVerbaFormula.TabStop = False
        Me.cmdConsultaVerbaFormula.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.cmdConsultaVerbaFormula, "Verbas que utilizam esta fórmula")
        Me.cmdConsultaVerbaFormula.UseVisualStyleBackColor = False
        Me.cmdConsultaVerbaFormula.Visible = False
        '
        'lblVerba
        '
        Me.lblVerba.AutoSize = True
        Me.lblVerba.BackColor = System.Drawing.SystemColors.Control
        Me.lblVerba.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVerba.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVerba.Location = New System.Drawing.Point(541, 49)
        Me.lblVerba.Name = "lblVerba"
        Me.lblVerba.Size = New System.Drawing.Size(88, 13)
        Me.lblVerba.TabIndex = 33
        Me.lblVerba.Text = "Verba Vinculada:"
        Me.lblVerba.Visible = False
        '
        'lblIncidenciaPessoa
        '
        Me.lblIncidenciaPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.lblIncidenciaPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIncidenciaPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIncidenciaPessoa.Location = New System.Drawing.Point(4, 542)
        Me.lblIncidenciaPessoa.Name = "lblIncidenciaPessoa"
        Me.lblIncidenciaPessoa.Size = New System.Drawing.Size(639, 27)
        Me.lblIncidenciaPessoa.TabIndex = 29
        Me.lblIncidenciaPessoa.Text = "A Fórmula contém uma Incidência de Cálculo  que soma valores por Pessoa, a verba " & _
    "será gerada na Ficha Financeira apenas em uma Matrícula, a qual será a maior Mat" & _
    "rícula da Pessoa encontrada no Sistema."
        '
        'frmFormula
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(691, 578)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtTraduz)
        Me.Controls.Add(Me.chkConsiderarRetificacaoMovimentoComplementar)
        Me.Controls.Add(Me.chkConsiderarRetificacaoMovimento)
        Me.Controls.Add(Me.fraParcela)
        Me.Controls.Add(Me.txtdsFormula)
        Me.Controls.Add(Me.mskcdFormula)
        Me.Controls.Add(Me.mskCdVerba)
        Me.Controls.Add(Me.trgVerbas)
        Me.Controls.Add(Me.frmComponente)
        Me.Controls.Add(Me.cmdConsultaVerbaFormula)
        Me.Controls.Add(Me.lblVerba)
        Me.Controls.Add(Me.lblIncidenciaPessoa)
        Me.HelpContextID = 99710
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(190, 245)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFormula"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuTabelasR"
        Me.Text = "Fórmula"
        CType(Me.txtTraduz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraParcela.ResumeLayout(False)
        CType(Me.trgParcela, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        Me.Frame3D2.PerformLayout()
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D1.PerformLayout()
        CType(Me.txtdsFormula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdFormula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdVerba, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgVerbas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmComponente.ResumeLayout(False)
        Me.frmComponente.PerformLayout()
        CType(Me.trgComponente, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdConteudo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtTraduz As SUControls.SUMask
    Public WithEvents chkConsiderarRetificacaoMovimentoComplementar As SUControls.SUCheckBox
    Public WithEvents chkConsiderarRetificacaoMovimento As SUControls.SUCheckBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraParcela As SUControls.SUFrame
    Public WithEvents trgParcela As SUControls.SUGrid
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents chkComplementoResultado As SUControls.SUCheckBox
    Public WithEvents chkComplemento As SUControls.SUCheckBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents chkBaseCalculoResultado As SUControls.SUCheckBox
    Public WithEvents chkBaseCalculo As SUControls.SUCheckBox
    Public WithEvents cmdNova As SUControls.SUCommandButton
    Public WithEvents cmdInsere As SUControls.SUCommandButton
    Public WithEvents txtdsFormula As SUControls.SUMask
    Public WithEvents mskcdFormula As SUControls.SUMask
    Public WithEvents mskCdVerba As SUControls.SUMask
    Public WithEvents trgVerbas As SUControls.SUGrid
    Public WithEvents frmComponente As SUControls.SUFrame
    Public WithEvents trgComponente As SUControls.SUGrid
    Public WithEvents Picture1 As SUControls.SUPictureBox
    Public WithEvents mskCdConteudo As SUControls.SUMask
    Public WithEvents cboLancamento As SUControls.SUComboBox
    Public WithEvents cboMes As SUControls.SUComboBox
    Public WithEvents cboOperacao As SUControls.SUComboBox
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Label5 As SUControls.SULabel
    Public WithEvents Label6 As SUControls.SULabel
    Public WithEvents cmdConsultaVerbaFormula As SUControls.SUFocusButton
    Public WithEvents lblVerba As SUControls.SULabel
    Public WithEvents lblIncidenciaPessoa As SUControls.SULabel
End Class
