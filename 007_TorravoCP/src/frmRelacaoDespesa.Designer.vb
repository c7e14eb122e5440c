Partial Class frmRelacaoDespesa
    Inherits SUControls.SUForm

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoDespesa))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.Frame3D3 = New SUControls.SUFrame
        Me.chkListaCodigoAplicacao = New SUControls.SUCheckBox
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.chkListaFonteRecurso = New SUControls.SUCheckBox
        Me.mskcdFonteRecurso = New SUControls.SUMask
        Me.mskcdAplicacao = New SUControls.SUMask
        Me.Frame3D4 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.fraListar = New SUControls.SUFrame
        Me.chksemMovimento = New SUControls.SUCheckBox
        Me.chkListaDespesaSecund = New SUControls.SUCheckBox
        Me.chkFuncional = New SUControls.SUCheckBox
        Me.chkDespesaReservada = New SUControls.SUCheckBox
        Me.fraOrgaoUnidade = New SUControls.SUFrame
        Me.mskcdOrgao = New SUControls.SUMask
        Me.mskCdUnidade = New SUControls.SUMask
        Me.mskcdDepartamento = New SUControls.SUMask
        Me.lblmskDepartamento = New SUControls.SULabel
        Me.lbldsDepartamento = New SUControls.SULabel
        Me.lblDsOrgao = New SUControls.SULabel
        Me.lblDsUnidade = New SUControls.SULabel
        Me.Frame3D1 = New SUControls.SUFrame
        Me.mskDtMes = New SUControls.SUMask
        Me.SpndtMes = New VBLibrary.VB6UpDown
        Me.lblDsMesExtenso = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblTexto = New SUControls.SULabel
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.fraOrgaoUnidade.SuspendLayout()
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.chkListaCodigoAplicacao)
        Me.Frame3D3.Controls.Add(Me.optOpcao_001)
        Me.Frame3D3.Controls.Add(Me.optOpcao_000)
        Me.Frame3D3.Controls.Add(Me.chkListaFonteRecurso)
        Me.Frame3D3.Controls.Add(Me.mskcdFonteRecurso)
        Me.Frame3D3.Controls.Add(Me.mskcdAplicacao)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(4, 216)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(517, 105)
        Me.Frame3D3.TabIndex = 5
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Fonte de Recursos"
        '
        'chkListaCodigoAplicacao
        '
        Me.chkListaCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaCodigoAplicacao.Location = New System.Drawing.Point(22, 60)
        Me.chkListaCodigoAplicacao.Name = "chkListaCodigoAplicacao"
        Me.chkListaCodigoAplicacao.Size = New System.Drawing.Size(311, 18)
        Me.chkListaCodigoAplicacao.TabIndex = 9
        Me.chkListaCodigoAplicacao.Text = "Por Código de &Aplicação"
        Me.chkListaCodigoAplicacao.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(392, 18)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(99, 18)
        Me.optOpcao_001.TabIndex = 8
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "Res&umo"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(268, 18)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(79, 18)
        Me.optOpcao_000.TabIndex = 7
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "C&ompleto"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'chkListaFonteRecurso
        '
        Me.chkListaFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaFonteRecurso.Location = New System.Drawing.Point(22, 18)
        Me.chkListaFonteRecurso.Name = "chkListaFonteRecurso"
        Me.chkListaFonteRecurso.Size = New System.Drawing.Size(199, 18)
        Me.chkListaFonteRecurso.TabIndex = 5
        Me.chkListaFonteRecurso.Text = "Por Fonte de &Recursos"
        Me.chkListaFonteRecurso.UseVisualStyleBackColor = False
        '
        'mskcdFonteRecurso
        '
        Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdFonteRecurso.Caption = "Código:"
        Me.mskcdFonteRecurso.ConsiderNullAsZero = False
        Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.UnsignedInteger
        Me.mskcdFonteRecurso.DescriptionLength = 31
        Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFonteRecurso.HelpButton = True
        Me.mskcdFonteRecurso.KeyPreview = True
        Me.mskcdFonteRecurso.Location = New System.Drawing.Point(32, 38)
        Me.mskcdFonteRecurso.Mask = "####"
        Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
        Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdFonteRecurso.Size = New System.Drawing.Size(473, 20)
        Me.mskcdFonteRecurso.TabIndex = 6
        '
        'mskcdAplicacao
        '
        Me.mskcdAplicacao.Caption = "Código:"
        Me.mskcdAplicacao.ConsiderNullAsZero = False
        Me.mskcdAplicacao.DescriptionLength = 32
        Me.mskcdAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdAplicacao.HelpButton = True
        Me.mskcdAplicacao.KeyPreview = True
        Me.mskcdAplicacao.Location = New System.Drawing.Point(32, 78)
        Me.mskcdAplicacao.MaxLength = 32767
        Me.mskcdAplicacao.Name = "mskcdAplicacao"
        Me.mskcdAplicacao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdAplicacao.Size = New System.Drawing.Size(472, 20)
        Me.mskcdAplicacao.TabIndex = 10
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 37)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(517, 47)
        Me.Frame3D4.TabIndex = 0
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.UnsignedInteger
        Me.mskcdUG.DescriptionLength = 36
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUG.Size = New System.Drawing.Size(503, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chksemMovimento)
        Me.fraListar.Controls.Add(Me.chkListaDespesaSecund)
        Me.fraListar.Controls.Add(Me.chkFuncional)
        Me.fraListar.Controls.Add(Me.chkDespesaReservada)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(4, 324)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(517, 91)
        Me.fraListar.TabIndex = 11
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chksemMovimento
        '
        Me.chksemMovimento.BackColor = System.Drawing.SystemColors.Control
        Me.chksemMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chksemMovimento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chksemMovimento.Location = New System.Drawing.Point(20, 68)
        Me.chksemMovimento.Name = "chksemMovimento"
        Me.chksemMovimento.Size = New System.Drawing.Size(255, 18)
        Me.chksemMovimento.TabIndex = 14
        Me.chksemMovimento.Text = "Desdobramento da Despesa sem &Movimento"
        Me.chksemMovimento.UseVisualStyleBackColor = False
        Me.chksemMovimento.Visible = False
        '
        'chkListaDespesaSecund
        '
        Me.chkListaDespesaSecund.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaDespesaSecund.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaDespesaSecund.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaDespesaSecund.Location = New System.Drawing.Point(20, 52)
        Me.chkListaDespesaSecund.Name = "chkListaDespesaSecund"
        Me.chkListaDespesaSecund.Size = New System.Drawing.Size(227, 18)
        Me.chkListaDespesaSecund.TabIndex = 13
        Me.chkListaDespesaSecund.Text = "&Desdobramento da Despesa"
        Me.chkListaDespesaSecund.UseVisualStyleBackColor = False
        Me.chkListaDespesaSecund.Visible = False
        '
        'chkFuncional
        '
        Me.chkFuncional.BackColor = System.Drawing.SystemColors.Control
        Me.chkFuncional.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFuncional.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFuncional.Location = New System.Drawing.Point(20, 36)
        Me.chkFuncional.Name = "chkFuncional"
        Me.chkFuncional.Size = New System.Drawing.Size(171, 18)
        Me.chkFuncional.TabIndex = 12
        Me.chkFuncional.Text = "Funcional &Programática"
        Me.chkFuncional.UseVisualStyleBackColor = False
        '
        'chkDespesaReservada
        '
        Me.chkDespesaReservada.BackColor = System.Drawing.SystemColors.Control
        Me.chkDespesaReservada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDespesaReservada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDespesaReservada.Location = New System.Drawing.Point(20, 20)
        Me.chkDespesaReservada.Name = "chkDespesaReservada"
        Me.chkDespesaReservada.Size = New System.Drawing.Size(227, 18)
        Me.chkDespesaReservada.TabIndex = 11
        Me.chkDespesaReservada.Text = "&Saldo Reservado/Saldo Bloqueado"
        Me.chkDespesaReservada.UseVisualStyleBackColor = False
        '
        'fraOrgaoUnidade
        '
        Me.fraOrgaoUnidade.BackColor = System.Drawing.SystemColors.Control
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskCdUnidade)
        Me.fraOrgaoUnidade.Controls.Add(Me.mskcdDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblmskDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lbldsDepartamento)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsOrgao)
        Me.fraOrgaoUnidade.Controls.Add(Me.lblDsUnidade)
        Me.fraOrgaoUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOrgaoUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOrgaoUnidade.Location = New System.Drawing.Point(4, 130)
        Me.fraOrgaoUnidade.Name = "fraOrgaoUnidade"
        Me.fraOrgaoUnidade.Size = New System.Drawing.Size(517, 83)
        Me.fraOrgaoUnidade.TabIndex = 2
        Me.fraOrgaoUnidade.TabStop = False
        Me.fraOrgaoUnidade.Text = "Órgão/Unidade"
        '
        'mskcdOrgao
        '
        Me.mskcdOrgao.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdOrgao.Caption = "Órgão:"
        Me.mskcdOrgao.ConsiderNullAsZero = False
        Me.mskcdOrgao.DataType = SUControls.SUMaskDataType.UnsignedInteger
        Me.mskcdOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdOrgao.HelpButton = True
        Me.mskcdOrgao.KeyPreview = True
        Me.mskcdOrgao.Location = New System.Drawing.Point(84, 16)
        Me.mskcdOrgao.Mask = "##"
        Me.mskcdOrgao.Name = "mskcdOrgao"
        Me.mskcdOrgao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdOrgao.Size = New System.Drawing.Size(80, 20)
        Me.mskcdOrgao.TabIndex = 2
        '
        'mskCdUnidade
        '
        Me.mskCdUnidade.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskCdUnidade.Caption = "Unidade Orçamentária:"
        Me.mskCdUnidade.ConsiderNullAsZero = False
        Me.mskCdUnidade.DataType = SUControls.SUMaskDataType.UnsignedInteger
        Me.mskCdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCdUnidade.HelpButton = True
        Me.mskCdUnidade.KeyPreview = True
        Me.mskCdUnidade.Location = New System.Drawing.Point(4, 36)
        Me.mskCdUnidade.Mask = "##"
        Me.mskCdUnidade.Name = "mskCdUnidade"
        Me.mskCdUnidade.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskCdUnidade.Size = New System.Drawing.Size(168, 20)
        Me.mskCdUnidade.TabIndex = 3
        '
        'mskcdDepartamento
        '
        Me.mskcdDepartamento.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdDepartamento.ConsiderNullAsZero = False
        Me.mskcdDepartamento.DataType = SUControls.SUMaskDataType.UnsignedInteger
        Me.mskcdDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdDepartamento.HelpButton = True
        Me.mskcdDepartamento.KeyPreview = True
        Me.mskcdDepartamento.Location = New System.Drawing.Point(124, 56)
        Me.mskcdDepartamento.Mask = "##"
        Me.mskcdDepartamento.Name = "mskcdDepartamento"
        Me.mskcdDepartamento.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdDepartamento.Size = New System.Drawing.Size(53, 20)
        Me.mskcdDepartamento.TabIndex = 4
        '
        'lblmskDepartamento
        '
        Me.lblmskDepartamento.BackColor = System.Drawing.SystemColors.Control
        Me.lblmskDepartamento.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblmskDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmskDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmskDepartamento.Location = New System.Drawing.Point(14, 60)
        Me.lblmskDepartamento.Name = "lblmskDepartamento"
        Me.lblmskDepartamento.Size = New System.Drawing.Size(102, 13)
        Me.lblmskDepartamento.TabIndex = 26
        Me.lblmskDepartamento.Text = "Unidade Executora:"
        Me.lblmskDepartamento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbldsDepartamento
        '
        Me.lbldsDepartamento.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsDepartamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsDepartamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsDepartamento.Location = New System.Drawing.Point(180, 60)
        Me.lbldsDepartamento.Name = "lbldsDepartamento"
        Me.lbldsDepartamento.Size = New System.Drawing.Size(329, 13)
        Me.lbldsDepartamento.TabIndex = 25
        '
        'lblDsOrgao
        '
        Me.lblDsOrgao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsOrgao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsOrgao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsOrgao.Location = New System.Drawing.Point(168, 18)
        Me.lblDsOrgao.Name = "lblDsOrgao"
        Me.lblDsOrgao.Size = New System.Drawing.Size(341, 13)
        Me.lblDsOrgao.TabIndex = 22
        '
        'lblDsUnidade
        '
        Me.lblDsUnidade.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsUnidade.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDsUnidade.Location = New System.Drawing.Point(176, 40)
        Me.lblDsUnidade.Name = "lblDsUnidade"
        Me.lblDsUnidade.Size = New System.Drawing.Size(333, 13)
        Me.lblDsUnidade.TabIndex = 18
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskDtMes)
        Me.Frame3D1.Controls.Add(Me.SpndtMes)
        Me.Frame3D1.Controls.Add(Me.lblDsMesExtenso)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(4, 86)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(517, 41)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskDtMes
        '
        Me.mskDtMes.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskDtMes.Caption = "Mês:"
        Me.mskDtMes.ConsiderNullAsZero = False
        Me.mskDtMes.DataType = SUControls.SUMaskDataType.UnsignedInteger
        Me.mskDtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMes.KeyPreview = True
        Me.mskDtMes.Location = New System.Drawing.Point(20, 16)
        Me.mskDtMes.Mask = "##"
        Me.mskDtMes.Name = "mskDtMes"
        Me.mskDtMes.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMes.Size = New System.Drawing.Size(53, 20)
        Me.mskDtMes.TabIndex = 1
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(72, 16)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 20
        Me.SpndtMes.TabStop = False
        '
        'lblDsMesExtenso
        '
        Me.lblDsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblDsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDsMesExtenso.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblDsMesExtenso.Location = New System.Drawing.Point(94, 18)
        Me.lblDsMesExtenso.Name = "lblDsMesExtenso"
        Me.lblDsMesExtenso.Size = New System.Drawing.Size(253, 13)
        Me.lblDsMesExtenso.TabIndex = 21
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
        Me.sbbButtonBar.TabIndex = 23
        '
        'lblTexto
        '
        Me.lblTexto.BackColor = System.Drawing.SystemColors.Control
        Me.lblTexto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTexto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTexto.Location = New System.Drawing.Point(483, 39)
        Me.lblTexto.Name = "lblTexto"
        Me.lblTexto.Size = New System.Drawing.Size(46, 11)
        Me.lblTexto.TabIndex = 27
        Me.lblTexto.Visible = False
        '
        'frmRelacaoDespesa
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(526, 420)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D3)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraOrgaoUnidade)
        Me.Controls.Add(Me.Frame3D1)
        Me.Controls.Add(Me.lblTexto)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(319, 221)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelacaoDespesa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação da Despesa"
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdAplicacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.fraOrgaoUnidade.ResumeLayout(False)
        CType(Me.mskcdOrgao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdDepartamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskDtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
