Partial Friend Class frmRMIPManutCadastral
    Inherits frmBase
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRMIPManutCadastral))
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridLayout2 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridVListItem4 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn9 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuGridColumn10 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.FraMatricula = New SUControls.SUFrame
        Me.cmdPessoaUltima = New SUControls.SUFocusButton
        Me.cmdPessoaAnterior = New SUControls.SUFocusButton
        Me.cmdPessoaProxima = New SUControls.SUFocusButton
        Me.cmdFuncionarioUltimo = New SUControls.SUFocusButton
        Me.cmdFuncionarioPrimeiro = New SUControls.SUFocusButton
        Me.cmdFuncionarioAnterior = New SUControls.SUFocusButton
        Me.cmdFuncionarioProximo = New SUControls.SUFocusButton
        Me.CmdBotaoConsultaEspecifica = New SUControls.SUFocusButton
        Me.cmdPessoaPrimeira = New SUControls.SUFocusButton
        Me.mskSqContrato = New SUControls.SUMask
        Me.txtNmFuncionario = New SUControls.SUMask
        Me.txtCdMatricula = New SUControls.SUMask
        Me.LabelPessoa = New SUControls.SULabel
        Me.LabelMatricula = New SUControls.SULabel
        Me.trgDataControl = New SUControls.SUGrid
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton
        Me.pnlAviso = New SUControls.SUSSPanel
        Me.trgMovimento = New SUControls.SUGrid
        Me.fraGera = New SUControls.SUFrame
        Me.chkSubstitui = New SUControls.SUCheckBox
        Me.chkgera = New SUControls.SUCheckBox
        Me.fraDados = New SUControls.SUFrame
        Me.cboExerceCargoPara = New SUControls.SUComboBox
        Me.cboExerceCargo = New SUControls.SUComboBox
        Me.lblPara = New SUControls.SULabel
        Me.lblDe = New SUControls.SULabel
        Me.fraInformar = New SUControls.SUFrame
        Me.optExerceCargo = New SUControls.SUOptionButton
        Me.optSeleciona = New SUControls.SUOptionButton
        Me.optMatricula = New SUControls.SUOptionButton
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.lblValorTotal = New SUControls.SULabel
        Me.lblTotal = New SUControls.SULabel
        Me.lblTotalFuncionarios = New SUControls.SULabel
        Me.lblNroDigitados = New SUControls.SULabel
        Me.FraMatricula.SuspendLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraGera.SuspendLayout()
        Me.fraDados.SuspendLayout()
        Me.fraInformar.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraMatricula
        '
        Me.FraMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.FraMatricula.Controls.Add(Me.cmdPessoaUltima)
        Me.FraMatricula.Controls.Add(Me.cmdPessoaAnterior)
        Me.FraMatricula.Controls.Add(Me.cmdPessoaProxima)
        Me.FraMatricula.Controls.Add(Me.cmdFuncionarioUltimo)
        Me.FraMatricula.Controls.Add(Me.cmdFuncionarioPrimeiro)
        Me.FraMatricula.Controls.Add(Me.cmdFuncionarioAnterior)
        Me.FraMatricula.Controls.Add(Me.cmdFuncionarioProximo)
        Me.FraMatricula.Controls.Add(Me.CmdBotaoConsultaEspecifica)
        Me.FraMatricula.Controls.Add(Me.cmdPessoaPrimeira)
        Me.FraMatricula.Controls.Add(Me.mskSqContrato)
        Me.FraMatricula.Controls.Add(Me.txtNmFuncionario)
        Me.FraMatricula.Controls.Add(Me.txtCdMatricula)
        Me.FraMatricula.Controls.Add(Me.LabelPessoa)
        Me.FraMatricula.Controls.Add(Me.LabelMatricula)
        Me.FraMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraMatricula.Location = New System.Drawing.Point(21, 518)
        Me.FraMatricula.Name = "FraMatricula"
        Me.FraMatricula.Size = New System.Drawing.Size(656, 79)
        Me.FraMatricula.TabIndex = 7
        Me.FraMatricula.TabStop = False
        '
        'cmdPessoaUltima
        '
        Me.cmdPessoaUltima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaUltima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaUltima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaUltima.HelpContextID = 10790
        Me.cmdPessoaUltima.Image = CType(resources.GetObject("cmdPessoaUltima.Image"), System.Drawing.Image)
        Me.cmdPessoaUltima.Location = New System.Drawing.Point(564, 10)
        Me.cmdPessoaUltima.Name = "cmdPessoaUltima"
        Me.cmdPessoaUltima.Picture = CType(resources.GetObject("cmdPessoaUltima.Picture"), System.Drawing.Image)
        Me.cmdPessoaUltima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaUltima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaUltima.TabIndex = 31
        Me.cmdPessoaUltima.TabStop = False
        Me.cmdPessoaUltima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaUltima.UseVisualStyleBackColor = False
        '
        'cmdPessoaAnterior
        '
        Me.cmdPessoaAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaAnterior.HelpContextID = 10770
        Me.cmdPessoaAnterior.Image = CType(resources.GetObject("cmdPessoaAnterior.Image"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Location = New System.Drawing.Point(532, 10)
        Me.cmdPessoaAnterior.Name = "cmdPessoaAnterior"
        Me.cmdPessoaAnterior.Picture = CType(resources.GetObject("cmdPessoaAnterior.Picture"), System.Drawing.Image)
        Me.cmdPessoaAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaAnterior.TabIndex = 30
        Me.cmdPessoaAnterior.TabStop = False
        Me.cmdPessoaAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaAnterior.UseVisualStyleBackColor = False
        '
        'cmdPessoaProxima
        '
        Me.cmdPessoaProxima.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaProxima.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaProxima.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaProxima.HelpContextID = 10760
        Me.cmdPessoaProxima.Image = CType(resources.GetObject("cmdPessoaProxima.Image"), System.Drawing.Image)
        Me.cmdPessoaProxima.Location = New System.Drawing.Point(548, 10)
        Me.cmdPessoaProxima.Name = "cmdPessoaProxima"
        Me.cmdPessoaProxima.Picture = CType(resources.GetObject("cmdPessoaProxima.Picture"), System.Drawing.Image)
        Me.cmdPessoaProxima.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaProxima.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaProxima.TabIndex = 29
        Me.cmdPessoaProxima.TabStop = False
        Me.cmdPessoaProxima.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaProxima.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioUltimo
        '
        Me.cmdFuncionarioUltimo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioUltimo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioUltimo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioUltimo.HelpContextID = 20730
        Me.cmdFuncionarioUltimo.Image = CType(resources.GetObject("cmdFuncionarioUltimo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Location = New System.Drawing.Point(246, 38)
        Me.cmdFuncionarioUltimo.Name = "cmdFuncionarioUltimo"
        Me.cmdFuncionarioUltimo.Picture = CType(resources.GetObject("cmdFuncionarioUltimo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioUltimo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioUltimo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioUltimo.TabIndex = 28
        Me.cmdFuncionarioUltimo.TabStop = False
        Me.cmdFuncionarioUltimo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioUltimo.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioPrimeiro
        '
        Me.cmdFuncionarioPrimeiro.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioPrimeiro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioPrimeiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioPrimeiro.HelpContextID = 20720
        Me.cmdFuncionarioPrimeiro.Image = CType(resources.GetObject("cmdFuncionarioPrimeiro.Image"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Location = New System.Drawing.Point(198, 38)
        Me.cmdFuncionarioPrimeiro.Name = "cmdFuncionarioPrimeiro"
        Me.cmdFuncionarioPrimeiro.Picture = CType(resources.GetObject("cmdFuncionarioPrimeiro.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioPrimeiro.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioPrimeiro.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioPrimeiro.TabIndex = 27
        Me.cmdFuncionarioPrimeiro.TabStop = False
        Me.cmdFuncionarioPrimeiro.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioPrimeiro.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioAnterior
        '
        Me.cmdFuncionarioAnterior.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioAnterior.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioAnterior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioAnterior.HelpContextID = 20710
        Me.cmdFuncionarioAnterior.Image = CType(resources.GetObject("cmdFuncionarioAnterior.Image"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Location = New System.Drawing.Point(214, 38)
        Me.cmdFuncionarioAnterior.Name = "cmdFuncionarioAnterior"
        Me.cmdFuncionarioAnterior.Picture = CType(resources.GetObject("cmdFuncionarioAnterior.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioAnterior.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioAnterior.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioAnterior.TabIndex = 26
        Me.cmdFuncionarioAnterior.TabStop = False
        Me.cmdFuncionarioAnterior.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioAnterior.UseVisualStyleBackColor = False
        '
        'cmdFuncionarioProximo
        '
        Me.cmdFuncionarioProximo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdFuncionarioProximo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdFuncionarioProximo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFuncionarioProximo.HelpContextID = 20700
        Me.cmdFuncionarioProximo.Image = CType(resources.GetObject("cmdFuncionarioProximo.Image"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Location = New System.Drawing.Point(230, 38)
        Me.cmdFuncionarioProximo.Name = "cmdFuncionarioProximo"
        Me.cmdFuncionarioProximo.Picture = CType(resources.GetObject("cmdFuncionarioProximo.Picture"), System.Drawing.Image)
        Me.cmdFuncionarioProximo.Size = New System.Drawing.Size(17, 19)
        Me.cmdFuncionarioProximo.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdFuncionarioProximo.TabIndex = 25
        Me.cmdFuncionarioProximo.TabStop = False
        Me.cmdFuncionarioProximo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFuncionarioProximo.UseVisualStyleBackColor = False
        '
        'CmdBotaoConsultaEspecifica
        '
        Me.CmdBotaoConsultaEspecifica.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.CmdBotaoConsultaEspecifica.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdBotaoConsultaEspecifica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBotaoConsultaEspecifica.HelpContextID = 99290
        Me.CmdBotaoConsultaEspecifica.Location = New System.Drawing.Point(264, 38)
        Me.CmdBotaoConsultaEspecifica.Name = "CmdBotaoConsultaEspecifica"
        Me.CmdBotaoConsultaEspecifica.Size = New System.Drawing.Size(17, 19)
        Me.CmdBotaoConsultaEspecifica.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.CmdBotaoConsultaEspecifica.TabIndex = 9
        Me.CmdBotaoConsultaEspecifica.TabStop = False
        Me.CmdBotaoConsultaEspecifica.Text = "?"
        Me.CmdBotaoConsultaEspecifica.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CmdBotaoConsultaEspecifica.UseVisualStyleBackColor = False
        '
        'cmdPessoaPrimeira
        '
        Me.cmdPessoaPrimeira.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.cmdPessoaPrimeira.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPessoaPrimeira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPessoaPrimeira.HelpContextID = 10780
        Me.cmdPessoaPrimeira.Image = CType(resources.GetObject("cmdPessoaPrimeira.Image"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Location = New System.Drawing.Point(516, 10)
        Me.cmdPessoaPrimeira.Name = "cmdPessoaPrimeira"
        Me.cmdPessoaPrimeira.Picture = CType(resources.GetObject("cmdPessoaPrimeira.Picture"), System.Drawing.Image)
        Me.cmdPessoaPrimeira.Size = New System.Drawing.Size(17, 19)
        Me.cmdPessoaPrimeira.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.cmdPessoaPrimeira.TabIndex = 24
        Me.cmdPessoaPrimeira.TabStop = False
        Me.cmdPessoaPrimeira.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPessoaPrimeira.UseVisualStyleBackColor = False
        '
        'mskSqContrato
        '
        Me.mskSqContrato.ConsiderNullAsZero = False
        Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSqContrato.HelpButton = True
        Me.mskSqContrato.HelpContextID = 352064
        Me.mskSqContrato.KeyPreview = True
        Me.mskSqContrato.Location = New System.Drawing.Point(296, 38)
        Me.mskSqContrato.Mask = "##"
        Me.mskSqContrato.Name = "mskSqContrato"
        Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.sbOBrowser
        Me.mskSqContrato.Size = New System.Drawing.Size(40, 20)
        Me.mskSqContrato.TabIndex = 10
        '
        'txtNmFuncionario
        '
        Me.txtNmFuncionario.ConsiderNullAsZero = False
        Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmFuncionario.HelpButton = True
        Me.txtNmFuncionario.HelpContextID = 352060
        Me.txtNmFuncionario.KeyPreview = True
        Me.txtNmFuncionario.Location = New System.Drawing.Point(115, 10)
        Me.txtNmFuncionario.MaxLength = 50
        Me.txtNmFuncionario.Name = "txtNmFuncionario"
        Me.txtNmFuncionario.Size = New System.Drawing.Size(399, 20)
        Me.txtNmFuncionario.TabIndex = 7
        '
        'txtCdMatricula
        '
        Me.txtCdMatricula.ConsiderNullAsZero = False
        Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCdMatricula.HelpButton = True
        Me.txtCdMatricula.HelpContextID = 352062
        Me.txtCdMatricula.KeyPreview = True
        Me.txtCdMatricula.Location = New System.Drawing.Point(116, 38)
        Me.txtCdMatricula.MaxLength = 8
        Me.txtCdMatricula.Name = "txtCdMatricula"
        Me.txtCdMatricula.Size = New System.Drawing.Size(83, 20)
        Me.txtCdMatricula.TabIndex = 8
        '
        'LabelPessoa
        '
        Me.LabelPessoa.AutoSize = True
        Me.LabelPessoa.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPessoa.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelPessoa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPessoa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPessoa.Location = New System.Drawing.Point(76, 14)
        Me.LabelPessoa.Name = "LabelPessoa"
        Me.LabelPessoa.Size = New System.Drawing.Size(45, 13)
        Me.LabelPessoa.TabIndex = 33
        Me.LabelPessoa.Text = "Pessoa:"
        Me.LabelPessoa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelMatricula
        '
        Me.LabelMatricula.AutoSize = True
        Me.LabelMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.LabelMatricula.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.LabelMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelMatricula.Location = New System.Drawing.Point(21, 40)
        Me.LabelMatricula.Name = "LabelMatricula"
        Me.LabelMatricula.Size = New System.Drawing.Size(100, 13)
        Me.LabelMatricula.TabIndex = 32
        Me.LabelMatricula.Text = "Matrícula/Contrato:"
        Me.LabelMatricula.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.DataMode = SUControls.SUGridDataMode.Data
        Me.trgDataControl.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.NormalWithVList
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HelpContextID = 352070
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 8
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.NormalWithVList
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont"
        SuGridColumn2.HelpContextID = 352072
        SuGridColumn2.Length = 2
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridVListItem1.Data = "N"
        SuGridVListItem1.Text = "N"
        SuGridColumn2.VList.Add(SuGridVListItem1)
        SuGridColumn2.VListDefault = 1
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 5
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.NormalWithVList
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HelpContextID = 352074
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridVListItem2.Data = "A"
        SuGridVListItem2.Text = "A"
        SuGridColumn3.VList.Add(SuGridVListItem2)
        SuGridColumn3.VListDefault = 1
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 31
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.NormalWithVList
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn4.Field = "cdCargo"
        SuGridColumn4.Header = "Forma que Exerce Cargo"
        SuGridColumn4.HelpContextID = 352076
        SuGridColumn4.Length = 0
        SuGridColumn4.Mask = "#0"
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 22
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.NormalWithVList
        SuGridColumn5.Field = "dsCargo"
        SuGridColumn5.Header = "Descrição da Forma que Exerce Cargo"
        SuGridColumn5.HelpContextID = 352078
        SuGridColumn5.Length = 0
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 35
        SuGridColumn5.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        Me.trgDataControl.Layouts.Add(SuGridLayout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgDataControl.Location = New System.Drawing.Point(7, 354)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(653, 160)
        Me.trgDataControl.TabIndex = 12
        Me.trgDataControl.Visible = False
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(570, 298)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 14
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = VBLibrary.Threed.Constants_Alignment.Center
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.FloodType = VBLibrary.Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.24!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(280, 298)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = VBLibrary.Threed.Constants_PictureBackgroundStyle.Centered
        Me.pnlAviso.Size = New System.Drawing.Size(292, 21)
        Me.pnlAviso.TabIndex = 15
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'trgMovimento
        '
        Me.trgMovimento.AutoRedraw = True
        Me.trgMovimento.Editable = True
        Me.trgMovimento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgMovimento.KeyPreview = True
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn6.Editable = True
        SuGridColumn6.Header = "Matrícula"
        SuGridColumn6.HelpContextID = 352070
        SuGridColumn6.LeaveIfEmpty = True
        SuGridColumn6.LeaveIfZero = True
        SuGridColumn6.Length = 8
        SuGridColumn6.Required = True
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridVListItem3.Data = "A"
        SuGridVListItem3.Text = ""
        SuGridVListItem4.Data = "S"
        SuGridVListItem4.Text = ""
        SuGridColumn6.VList.Add(SuGridVListItem3)
        SuGridColumn6.VList.Add(SuGridVListItem4)
        SuGridColumn6.VListDefault = 1
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.Width = 12
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Right
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn7.Header = "Cont"
        SuGridColumn7.HelpContextID = 352072
        SuGridColumn7.Length = 2
        SuGridColumn7.Mask = "##"
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 5
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.Header = "Nome"
        SuGridColumn8.HelpContextID = 352074
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 31
        SuGridColumn8.ZeroIsValid = False
        SuGridColumn9.DataType = SUControls.SUGridColumnDataType.Numeric
        SuGridColumn9.Editable = True
        SuGridColumn9.Header = "Forma que Exerce Cargo"
        SuGridColumn9.HelpContextID = 352076
        SuGridColumn9.LeaveIfEmpty = True
        SuGridColumn9.Length = 10
        SuGridColumn9.Mask = "#0"
        SuGridColumn9.Required = True
        SuGridColumn9.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn9.VListStyle = 0
        SuGridColumn9.Width = 22
        SuGridColumn9.ZeroIsValid = True
        SuGridColumn10.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn10.Header = "Descrição da Forma que Exerce Cargo"
        SuGridColumn10.HelpContextID = 352078
        SuGridColumn10.Length = 10
        SuGridColumn10.Scrollbar = SUControls.SUGridScrollBar.sbOBrowser
        SuGridColumn10.VListStyle = 0
        SuGridColumn10.Width = 35
        SuGridColumn10.ZeroIsValid = False
        SuGridLayout2.Columns.Add(SuGridColumn6)
        SuGridLayout2.Columns.Add(SuGridColumn7)
        SuGridLayout2.Columns.Add(SuGridColumn8)
        SuGridLayout2.Columns.Add(SuGridColumn9)
        SuGridLayout2.Columns.Add(SuGridColumn10)
        Me.trgMovimento.Layouts.Add(SuGridLayout2)
        Me.trgMovimento.LineInsertType = SUControls.SUGridLineInsertType.Append
        Me.trgMovimento.Location = New System.Drawing.Point(8, 192)
        Me.trgMovimento.Name = "trgMovimento"
        Me.trgMovimento.Size = New System.Drawing.Size(653, 160)
        Me.trgMovimento.TabIndex = 11
        '
        'fraGera
        '
        Me.fraGera.BackColor = System.Drawing.SystemColors.Control
        Me.fraGera.Controls.Add(Me.chkSubstitui)
        Me.fraGera.Controls.Add(Me.chkgera)
        Me.fraGera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGera.Location = New System.Drawing.Point(518, 47)
        Me.fraGera.Name = "fraGera"
        Me.fraGera.Size = New System.Drawing.Size(143, 45)
        Me.fraGera.TabIndex = 3
        Me.fraGera.TabStop = False
        Me.fraGera.Text = "Geração:"
        '
        'chkSubstitui
        '
        Me.chkSubstitui.BackColor = System.Drawing.SystemColors.Control
        Me.chkSubstitui.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSubstitui.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSubstitui.HelpContextID = 352050
        Me.chkSubstitui.Location = New System.Drawing.Point(70, 22)
        Me.chkSubstitui.Name = "chkSubstitui"
        Me.chkSubstitui.Size = New System.Drawing.Size(77, 18)
        Me.chkSubstitui.TabIndex = 4
        Me.chkSubstitui.Text = "&Substitui"
        Me.chkSubstitui.UseVisualStyleBackColor = False
        '
        'chkgera
        '
        Me.chkgera.BackColor = System.Drawing.SystemColors.Control
        Me.chkgera.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkgera.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkgera.HelpContextID = 352040
        Me.chkgera.Location = New System.Drawing.Point(9, 22)
        Me.chkgera.Name = "chkgera"
        Me.chkgera.Size = New System.Drawing.Size(62, 18)
        Me.chkgera.TabIndex = 3
        Me.chkgera.Text = "I&nclui"
        Me.chkgera.UseVisualStyleBackColor = False
        '
        'fraDados
        '
        Me.fraDados.BackColor = System.Drawing.SystemColors.Control
        Me.fraDados.Controls.Add(Me.cboExerceCargoPara)
        Me.fraDados.Controls.Add(Me.cboExerceCargo)
        Me.fraDados.Controls.Add(Me.lblPara)
        Me.fraDados.Controls.Add(Me.lblDe)
        Me.fraDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDados.Location = New System.Drawing.Point(6, 103)
        Me.fraDados.Name = "fraDados"
        Me.fraDados.Size = New System.Drawing.Size(656, 79)
        Me.fraDados.TabIndex = 5
        Me.fraDados.TabStop = False
        '
        'cboExerceCargoPara
        '
        Me.cboExerceCargoPara.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExerceCargoPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExerceCargoPara.HelpContextID = 352068
        Me.cboExerceCargoPara.Location = New System.Drawing.Point(99, 46)
        Me.cboExerceCargoPara.Name = "cboExerceCargoPara"
        Me.cboExerceCargoPara.Size = New System.Drawing.Size(435, 21)
        Me.cboExerceCargoPara.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboExerceCargoPara.TabIndex = 6
        '
        'cboExerceCargo
        '
        Me.cboExerceCargo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExerceCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboExerceCargo.HelpContextID = 352066
        Me.cboExerceCargo.Location = New System.Drawing.Point(100, 20)
        Me.cboExerceCargo.Name = "cboExerceCargo"
        Me.cboExerceCargo.Size = New System.Drawing.Size(435, 21)
        Me.cboExerceCargo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboExerceCargo.TabIndex = 5
        '
        'lblPara
        '
        Me.lblPara.AutoSize = True
        Me.lblPara.BackColor = System.Drawing.SystemColors.Control
        Me.lblPara.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblPara.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPara.Location = New System.Drawing.Point(64, 50)
        Me.lblPara.Name = "lblPara"
        Me.lblPara.Size = New System.Drawing.Size(32, 13)
        Me.lblPara.TabIndex = 35
        Me.lblPara.Text = "Para:"
        Me.lblPara.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDe
        '
        Me.lblDe.AutoSize = True
        Me.lblDe.BackColor = System.Drawing.SystemColors.Control
        Me.lblDe.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDe.Location = New System.Drawing.Point(73, 24)
        Me.lblDe.Name = "lblDe"
        Me.lblDe.Size = New System.Drawing.Size(24, 13)
        Me.lblDe.TabIndex = 34
        Me.lblDe.Text = "De:"
        Me.lblDe.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraInformar
        '
        Me.fraInformar.BackColor = System.Drawing.SystemColors.Control
        Me.fraInformar.Controls.Add(Me.optExerceCargo)
        Me.fraInformar.Controls.Add(Me.optSeleciona)
        Me.fraInformar.Controls.Add(Me.optMatricula)
        Me.fraInformar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInformar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInformar.Location = New System.Drawing.Point(6, 47)
        Me.fraInformar.Name = "fraInformar"
        Me.fraInformar.Size = New System.Drawing.Size(511, 45)
        Me.fraInformar.TabIndex = 0
        Me.fraInformar.TabStop = False
        Me.fraInformar.Text = "Lançamento por:"
        '
        'optExerceCargo
        '
        Me.optExerceCargo.BackColor = System.Drawing.SystemColors.Control
        Me.optExerceCargo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optExerceCargo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optExerceCargo.HelpContextID = 352020
        Me.optExerceCargo.Location = New System.Drawing.Point(110, 22)
        Me.optExerceCargo.Name = "optExerceCargo"
        Me.optExerceCargo.Size = New System.Drawing.Size(154, 18)
        Me.optExerceCargo.TabIndex = 1
        Me.optExerceCargo.Text = "&Forma que Exerce cargo"
        Me.optExerceCargo.UseVisualStyleBackColor = False
        '
        'optSeleciona
        '
        Me.optSeleciona.BackColor = System.Drawing.SystemColors.Control
        Me.optSeleciona.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSeleciona.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSeleciona.HelpContextID = 352030
        Me.optSeleciona.Location = New System.Drawing.Point(289, 22)
        Me.optSeleciona.Name = "optSeleciona"
        Me.optSeleciona.Size = New System.Drawing.Size(224, 18)
        Me.optSeleciona.TabIndex = 2
        Me.optSeleciona.Text = "F&orma que Exerce cargo / Seleciona"
        Me.optSeleciona.UseVisualStyleBackColor = False
        '
        'optMatricula
        '
        Me.optMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.optMatricula.Checked = True
        Me.optMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optMatricula.HelpContextID = 183020
        Me.optMatricula.Location = New System.Drawing.Point(9, 22)
        Me.optMatricula.Name = "optMatricula"
        Me.optMatricula.Size = New System.Drawing.Size(89, 18)
        Me.optMatricula.TabIndex = 0
        Me.optMatricula.TabStop = True
        Me.optMatricula.Text = "&Matrícula"
        Me.optMatricula.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Enabled = False
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "E"
        SuButtonBarButton2.CausesValidation = False
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Enabled = False
        SuButtonBarButton2.Text = "Exclui"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(662, 39)
        Me.sbbButtonBar.TabIndex = 13
        '
        'lblValorTotal
        '
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(309, 335)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(128, 18)
        Me.lblValorTotal.TabIndex = 16
        Me.lblValorTotal.Visible = False
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(268, 337)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(36, 14)
        Me.lblTotal.TabIndex = 17
        Me.lblTotal.Text = "Total:"
        Me.lblTotal.Visible = False
        '
        'lblTotalFuncionarios
        '
        Me.lblTotalFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalFuncionarios.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.lblTotalFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalFuncionarios.Location = New System.Drawing.Point(108, 335)
        Me.lblTotalFuncionarios.Name = "lblTotalFuncionarios"
        Me.lblTotalFuncionarios.Size = New System.Drawing.Size(128, 17)
        Me.lblTotalFuncionarios.TabIndex = 18
        Me.lblTotalFuncionarios.Visible = False
        '
        'lblNroDigitados
        '
        Me.lblNroDigitados.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroDigitados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroDigitados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNroDigitados.Location = New System.Drawing.Point(2, 336)
        Me.lblNroDigitados.Name = "lblNroDigitados"
        Me.lblNroDigitados.Size = New System.Drawing.Size(106, 14)
        Me.lblNroDigitados.TabIndex = 19
        Me.lblNroDigitados.Text = "Nro. Funcionários:"
        Me.lblNroDigitados.Visible = False
        '
        'frmRMIPManutCadastral
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(662, 359)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.FraMatricula)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.trgMovimento)
        Me.Controls.Add(Me.fraGera)
        Me.Controls.Add(Me.fraDados)
        Me.Controls.Add(Me.fraInformar)
        Me.Controls.Add(Me.lblValorTotal)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblTotalFuncionarios)
        Me.Controls.Add(Me.lblNroDigitados)
        Me.HelpContextID = 352000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(119, 145)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRMIPManutCadastral"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "mnuRmipCadastro"
        Me.Text = "Manutenção Cadastral"
        Me.FraMatricula.ResumeLayout(False)
        Me.FraMatricula.PerformLayout()
        CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraGera.ResumeLayout(False)
        Me.fraDados.ResumeLayout(False)
        Me.fraDados.PerformLayout()
        Me.fraInformar.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class
