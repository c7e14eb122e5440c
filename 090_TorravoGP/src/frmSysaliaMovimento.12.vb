Imports VBLibrary

Partial Class frmSysaliaMovimento
    Inherits Torravo.GP.frmBase

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn6 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn7 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn8 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSysaliaMovimento))
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraParametros = New SUControls.SUFrame()
        Me.chkGeraSemMatricula = New SUControls.SUCheckBox()
        Me.chkSoma = New SUControls.SUCheckBox()
        Me.chk13 = New SUControls.SUCheckBox()
        Me.mskContrato = New SUControls.SUMask()
        Me.txtnmArquivoIntegracao = New SUControls.SUMask()
        Me.cmd = New SUControls.SUCommonDialog()
        Me.cboTipo = New SUControls.SUComboBox()
        Me.cmdCancelaProcesso = New SUControls.SUCommandButton()
        Me.pnlAviso = New SUControls.SUSSPanel()
        Me.lblAviso = New SUControls.SULabel()
        Me.trgDataControl = New SUControls.SUGrid()
        Me.mskDtMov = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.lblmsgAgrupada = New SUControls.SULabel()
        Me.lblValorTotalEmpresa = New SUControls.SULabel()
        Me.Label2 = New SUControls.SULabel()
        Me.lblValorTotal = New SUControls.SULabel()
        Me.lblTotal = New SUControls.SULabel()
        Me.lblTotalFuncionarios = New SUControls.SULabel()
        Me.lblNroDigitados = New SUControls.SULabel()
        Me.fraParametros.SuspendLayout()
        CType(Me.mskContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtnmArquivoIntegracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraParametros
        '
        Me.fraParametros.BackColor = System.Drawing.SystemColors.Control
        Me.fraParametros.Controls.Add(Me.chkGeraSemMatricula)
        Me.fraParametros.Controls.Add(Me.chkSoma)
        Me.fraParametros.Controls.Add(Me.chk13)
        Me.fraParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParametros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParametros.Location = New System.Drawing.Point(12, 68)
        Me.fraParametros.Name = "fraParametros"
        Me.fraParametros.Size = New System.Drawing.Size(550, 62)
        Me.fraParametros.TabIndex = 14
        Me.fraParametros.TabStop = False
        '
        'chkGeraSemMatricula
        '
        Me.chkGeraSemMatricula.BackColor = System.Drawing.SystemColors.Control
        Me.chkGeraSemMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGeraSemMatricula.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGeraSemMatricula.Location = New System.Drawing.Point(248, 24)
        Me.chkGeraSemMatricula.Name = "chkGeraSemMatricula"
        Me.chkGeraSemMatricula.Size = New System.Drawing.Size(215, 19)
        Me.chkGeraSemMatricula.TabIndex = 17
        Me.chkGeraSemMatricula.Text = "Gerar arquivo de Movimento &Inclusão"
        Me.chkGeraSemMatricula.UseVisualStyleBackColor = False
        '
        'chkSoma
        '
        Me.chkSoma.BackColor = System.Drawing.SystemColors.Control
        Me.chkSoma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSoma.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSoma.Location = New System.Drawing.Point(116, 20)
        Me.chkSoma.Name = "chkSoma"
        Me.chkSoma.Size = New System.Drawing.Size(119, 26)
        Me.chkSoma.TabIndex = 16
        Me.chkSoma.Text = "Soma &Duplicado"
        Me.chkSoma.UseVisualStyleBackColor = False
        '
        'chk13
        '
        Me.chk13.BackColor = System.Drawing.SystemColors.Control
        Me.chk13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk13.Location = New System.Drawing.Point(16, 24)
        Me.chk13.Name = "chk13"
        Me.chk13.Size = New System.Drawing.Size(92, 18)
        Me.chk13.TabIndex = 15
        Me.chk13.Text = "13º &Salário"
        Me.chk13.UseVisualStyleBackColor = False
        '
        'mskContrato
        '
        Me.mskContrato.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskContrato.Caption = "Contrato:"
        Me.mskContrato.ConsiderNullAsZero = False
        Me.mskContrato.DataType = SUControls.SUMaskDataType.Integer
        Me.mskContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskContrato.KeyPreview = True
        Me.mskContrato.Location = New System.Drawing.Point(184, 42)
        Me.mskContrato.Mask = "##0"
        Me.mskContrato.Name = "mskContrato"
        Me.mskContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskContrato.Size = New System.Drawing.Size(149, 20)
        Me.mskContrato.TabIndex = 0
        '
        'txtnmArquivoIntegracao
        '
        Me.txtnmArquivoIntegracao.Caption = "Destino Arquivo:"
        Me.txtnmArquivoIntegracao.ConsiderNullAsZero = False
        Me.txtnmArquivoIntegracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtnmArquivoIntegracao.HelpButton = True
        Me.txtnmArquivoIntegracao.KeyPreview = True
        Me.txtnmArquivoIntegracao.Location = New System.Drawing.Point(0, 134)
        Me.txtnmArquivoIntegracao.MaxLength = 150
        Me.txtnmArquivoIntegracao.Name = "txtnmArquivoIntegracao"
        Me.txtnmArquivoIntegracao.Size = New System.Drawing.Size(524, 20)
        Me.txtnmArquivoIntegracao.TabIndex = 18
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
        'cboTipo
        '
        Me.cboTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipo.Location = New System.Drawing.Point(477, 42)
        Me.cboTipo.Name = "cboTipo"
        Me.cboTipo.Size = New System.Drawing.Size(78, 21)
        Me.cboTipo.Style = VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipo.TabIndex = 1
        '
        'cmdCancelaProcesso
        '
        Me.cmdCancelaProcesso.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancelaProcesso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancelaProcesso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancelaProcesso.Location = New System.Drawing.Point(487, 392)
        Me.cmdCancelaProcesso.Name = "cmdCancelaProcesso"
        Me.cmdCancelaProcesso.Size = New System.Drawing.Size(60, 22)
        Me.cmdCancelaProcesso.TabIndex = 9
        Me.cmdCancelaProcesso.Text = "Cancela"
        Me.cmdCancelaProcesso.UseVisualStyleBackColor = False
        Me.cmdCancelaProcesso.Visible = False
        '
        'pnlAviso
        '
        Me.pnlAviso.Alignment = Threed.Constants_Alignment.Centre_Centre
        Me.pnlAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlAviso.BorderStyle = VB6BorderStyleConstants.vbFixedSingle
        Me.pnlAviso.FloodType = Threed.Constants_FloodType.None
        Me.pnlAviso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlAviso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlAviso.Location = New System.Drawing.Point(103, 394)
        Me.pnlAviso.Name = "pnlAviso"
        Me.pnlAviso.PictureBackgroundStyle = Threed.Constants_PictureBackgroundStyle.StretchedAspectRatio
        Me.pnlAviso.Size = New System.Drawing.Size(382, 21)
        Me.pnlAviso.TabIndex = 8
        Me.pnlAviso.Text = "Aguarde..."
        Me.pnlAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pnlAviso.Visible = False
        '
        'lblAviso
        '
        Me.lblAviso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblAviso.Location = New System.Drawing.Point(103, 417)
        Me.lblAviso.Name = "lblAviso"
        Me.lblAviso.Size = New System.Drawing.Size(382, 17)
        Me.lblAviso.Text = "Aguarde..."
        Me.lblAviso.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAviso.Visible = False
        '
        'trgDataControl
        '
        Me.trgDataControl.AutoRedraw = True
        Me.trgDataControl.FillStyle = VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDataControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDataControl.KeyPreview = True
        SuGridColumn1.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn1.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn1.Field = "cdMatricula"
        SuGridColumn1.Header = "Matrícula"
        SuGridColumn1.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 7
        SuGridColumn1.Mask = "&&&&&&-&"
        SuGridColumn1.Required = True
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 12
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn2.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn2.Field = "sqContrato"
        SuGridColumn2.Header = "Cont"
        SuGridColumn2.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "##"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 4
        SuGridColumn2.ZeroIsValid = False
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn3.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn3.Field = "nmFuncionario"
        SuGridColumn3.Header = "Nome"
        SuGridColumn3.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn3.Length = 10
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 26
        SuGridColumn3.ZeroIsValid = False
        SuGridColumn4.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn4.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn4.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn4.Field = "cdSysalia"
        SuGridColumn4.Header = "SYSALIA"
        SuGridColumn4.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn4.LeaveIfEmpty = True
        SuGridColumn4.LeaveIfZero = True
        SuGridColumn4.Length = 0
        SuGridColumn4.Required = True
        SuGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn4.VListStyle = 0
        SuGridColumn4.Width = 17
        SuGridColumn4.ZeroIsValid = False
        SuGridColumn5.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn5.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn5.Field = "cdSituacao"
        SuGridColumn5.Header = "Sit."
        SuGridColumn5.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn5.Length = 2
        SuGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn5.VListStyle = 0
        SuGridColumn5.Width = 4
        SuGridColumn5.ZeroIsValid = False
        SuGridColumn6.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn6.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn6.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn6.Field = "vlEmpresa"
        SuGridColumn6.Header = "Valor Empresa"
        SuGridColumn6.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn6.Length = 0
        SuGridColumn6.Mask = "0.00"
        SuGridColumn6.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn6.VListStyle = 0
        SuGridColumn6.ZeroIsValid = False
        SuGridColumn7.Alignment = SUControls.SUGridAlignment.Center
        SuGridColumn7.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn7.DataType = SUControls.SUGridColumnDataType.Integer
        SuGridColumn7.Field = "vlMovimento"
        SuGridColumn7.Header = "Valor"
        SuGridColumn7.HeaderAlign = SUControls.SUGridAlignment.Center
        SuGridColumn7.Length = 0
        SuGridColumn7.Mask = "0.00"
        SuGridColumn7.Required = True
        SuGridColumn7.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn7.VListStyle = 0
        SuGridColumn7.Width = 14
        SuGridColumn7.ZeroIsValid = False
        SuGridColumn8.Alignment = SUControls.SUGridAlignment.Left
        SuGridColumn8.ColumnType = SUControls.SUGridColumnType.Masked
        SuGridColumn8.Field = "dsCor"
        SuGridColumn8.Header = "Cor"
        SuGridColumn8.HeaderAlign = SUControls.SUGridAlignment.Left
        SuGridColumn8.Length = 0
        SuGridColumn8.Scrollbar = SUControls.SUGridScrollBar.None
        SuGridColumn8.VListStyle = 0
        SuGridColumn8.Width = 5
        SuGridColumn8.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.Columns.Add(SuGridColumn4)
        SuGridLayout1.Columns.Add(SuGridColumn5)
        SuGridLayout1.Columns.Add(SuGridColumn6)
        SuGridLayout1.Columns.Add(SuGridColumn7)
        SuGridLayout1.Columns.Add(SuGridColumn8)
        Me.trgDataControl.Layouts.Add(SuGridLayout1)
        Me.trgDataControl.LineInsertType = SUControls.SUGridLineInsertType.AfterCurrentRow
        Me.trgDataControl.Location = New System.Drawing.Point(4, 160)
        Me.trgDataControl.Name = "trgDataControl"
        Me.trgDataControl.RemoveEmptyRowOnExit = True
        Me.trgDataControl.Size = New System.Drawing.Size(618, 196)
        Me.trgDataControl.TabIndex = 3
        Me.trgDataControl.TabStop = False
        '
        'mskDtMov
        '
        Me.mskDtMov.Caption = "Data Referência:"
        Me.mskDtMov.ConsiderNullAsZero = False
        Me.mskDtMov.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtMov.Enabled = False
        Me.mskDtMov.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMov.KeyPreview = True
        Me.mskDtMov.Location = New System.Drawing.Point(4, 44)
        Me.mskDtMov.Mask = "MM/YYYY"
        Me.mskDtMov.Name = "mskDtMov"
        Me.mskDtMov.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskDtMov.Size = New System.Drawing.Size(152, 20)
        Me.mskDtMov.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Picture = CType(resources.GetObject("SuButtonBarButton1.Picture"), System.Drawing.Image)
        SuButtonBarButton1.Text = "Gera"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
        SuButtonBarButton3.AccessKey = "V"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Visualiza"
        SuButtonBarButton4.AccessKey = "I"
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Imprime"
        SuButtonBarButton5.AccessKey = "L"
        SuButtonBarButton5.CausesValidation = False
        SuButtonBarButton5.Default = True
        SuButtonBarButton5.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'lblmsgAgrupada
        '
        Me.lblmsgAgrupada.BackColor = System.Drawing.Color.Magenta
        Me.lblmsgAgrupada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmsgAgrupada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmsgAgrupada.Location = New System.Drawing.Point(80, 396)
        Me.lblmsgAgrupada.Name = "lblmsgAgrupada"
        Me.lblmsgAgrupada.Size = New System.Drawing.Size(426, 13)
        Me.lblmsgAgrupada.TabIndex = 13
        Me.lblmsgAgrupada.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblValorTotalEmpresa
        '
        Me.lblValorTotalEmpresa.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotalEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotalEmpresa.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotalEmpresa.Location = New System.Drawing.Point(418, 364)
        Me.lblValorTotalEmpresa.Name = "lblValorTotalEmpresa"
        Me.lblValorTotalEmpresa.Size = New System.Drawing.Size(93, 16)
        Me.lblValorTotalEmpresa.TabIndex = 5
        Me.lblValorTotalEmpresa.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(365, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 18)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Tipo de Movimento:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblValorTotal
        '
        Me.lblValorTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblValorTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValorTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValorTotal.Location = New System.Drawing.Point(512, 364)
        Me.lblValorTotal.Name = "lblValorTotal"
        Me.lblValorTotal.Size = New System.Drawing.Size(95, 16)
        Me.lblValorTotal.TabIndex = 10
        Me.lblValorTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotal
        '
        Me.lblTotal.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotal.Location = New System.Drawing.Point(386, 365)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(34, 14)
        Me.lblTotal.TabIndex = 11
        Me.lblTotal.Text = "Total:"
        '
        'lblTotalFuncionarios
        '
        Me.lblTotalFuncionarios.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalFuncionarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalFuncionarios.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalFuncionarios.Location = New System.Drawing.Point(77, 363)
        Me.lblTotalFuncionarios.Name = "lblTotalFuncionarios"
        Me.lblTotalFuncionarios.Size = New System.Drawing.Size(65, 17)
        Me.lblTotalFuncionarios.TabIndex = 12
        '
        'lblNroDigitados
        '
        Me.lblNroDigitados.BackColor = System.Drawing.SystemColors.Control
        Me.lblNroDigitados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNroDigitados.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNroDigitados.Location = New System.Drawing.Point(9, 363)
        Me.lblNroDigitados.Name = "lblNroDigitados"
        Me.lblNroDigitados.Size = New System.Drawing.Size(78, 17)
        Me.lblNroDigitados.TabIndex = 7
        Me.lblNroDigitados.Text = "Funcionários:"
        '
        'frmSysaliaMovimento
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 442)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraParametros)
        Me.Controls.Add(Me.mskContrato)
        Me.Controls.Add(Me.txtnmArquivoIntegracao)
        Me.Controls.Add(Me.cboTipo)
        Me.Controls.Add(Me.cmdCancelaProcesso)
        Me.Controls.Add(Me.pnlAviso)
        Me.Controls.Add(Me.lblAviso)
        Me.Controls.Add(Me.trgDataControl)
        Me.Controls.Add(Me.mskDtMov)
        Me.Controls.Add(Me.lblmsgAgrupada)
        Me.Controls.Add(Me.lblValorTotalEmpresa)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblValorTotal)
        Me.Controls.Add(Me.lblTotal)
        Me.Controls.Add(Me.lblTotalFuncionarios)
        Me.Controls.Add(Me.lblNroDigitados)
        Me.HelpContextID = 211000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(225, 307)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSysaliaMovimento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "menuMovimentosMV"
        Me.Text = "Movimento SYSALIA"
        Me.fraParametros.ResumeLayout(False)
        CType(Me.mskContrato, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtnmArquivoIntegracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgDataControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMov, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
