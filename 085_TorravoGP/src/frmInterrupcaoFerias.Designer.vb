<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInterrupcaoFerias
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
		Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
		Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInterrupcaoFerias))
		Dim SUGridColumn5 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
		Me.sbbButtonBar = New SUControls.SUButtonBar()
		Me.mskSqContrato = New SUControls.SUMask()
		Me.txtNmFuncionario = New SUControls.SUMask()
		Me.txtCdMatricula = New SUControls.SUMask()
		Me.mskdtInicioPeriodo = New SUControls.SUMask()
		Me.mskdtInicioConcessao = New SUControls.SUMask()
		Me.mskdtFimConcessao = New SUControls.SUMask()
		Me.mskdtFimPeriodo = New SUControls.SUMask()
		Me.trgDataFerias = New SUControls.SUGrid()
		Me.msknrPeriodo = New SUControls.SUMask()
		Me.mskdtInterrupcao = New SUControls.SUMask()
		Me.mskdsMotivoInterrupcao = New SUControls.SUMask()
		Me.msknrDiasSaldoSemRemuner = New SUControls.SUMask()
		Me.cmdAtoLegal = New SUControls.SUCommandButton()
		Me.mskSaldo = New SUControls.SUMask()
		Me.lblStatus = New SUControls.SULabel()
		Me.lblnmFuncionario = New SUControls.SULabel()
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInicioPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInicioConcessao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtFimConcessao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtFimPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.trgDataFerias, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrPeriodo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdtInterrupcao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskdsMotivoInterrupcao, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.msknrDiasSaldoSemRemuner, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskSaldo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'sbbButtonBar
		'
		Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
		Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
		SUButtonBarButton1.AccessKey = "G"
		SUButtonBarButton1.Default = True
		SUButtonBarButton1.Enabled = False
		SUButtonBarButton1.Text = "Grava"
		SUButtonBarButton2.AccessKey = "L"
		SUButtonBarButton2.CausesValidation = False
		SUButtonBarButton2.Default = True
		SUButtonBarButton2.Text = "Limpa"
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
		Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
		Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
		Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.sbbButtonBar.KeyPreview = True
		Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
		Me.sbbButtonBar.Name = "sbbButtonBar"
		Me.sbbButtonBar.Size = New System.Drawing.Size(633, 39)
		Me.sbbButtonBar.TabIndex = 8
		'
		'mskSqContrato
		'
		Me.mskSqContrato.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskSqContrato.Caption = "Contrato:"
		Me.mskSqContrato.ConsiderNullAsZero = False
		Me.mskSqContrato.DataType = SUControls.SUMaskDataType.Number
		Me.mskSqContrato.Enabled = False
		Me.mskSqContrato.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskSqContrato.KeyPreview = True
		Me.mskSqContrato.Location = New System.Drawing.Point(224, 80)
		Me.mskSqContrato.Mask = "#0"
		Me.mskSqContrato.Name = "mskSqContrato"
		Me.mskSqContrato.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskSqContrato.Size = New System.Drawing.Size(74, 20)
		Me.mskSqContrato.TabIndex = 2
		'
		'txtNmFuncionario
		'
		Me.txtNmFuncionario.Caption = "Pessoa:"
		Me.txtNmFuncionario.ConsiderNullAsZero = False
		Me.txtNmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNmFuncionario.HelpButton = True
		Me.txtNmFuncionario.KeyPreview = True
		Me.txtNmFuncionario.Location = New System.Drawing.Point(70, 51)
		Me.txtNmFuncionario.MaxLength = 50
		Me.txtNmFuncionario.Name = "txtNmFuncionario"
		Me.txtNmFuncionario.Size = New System.Drawing.Size(496, 20)
		Me.txtNmFuncionario.TabIndex = 0
		'
		'txtCdMatricula
		'
		Me.txtCdMatricula.Alignment = SUControls.SUMaskAlignment.Right
		Me.txtCdMatricula.Caption = "Matrícula:"
		Me.txtCdMatricula.ConsiderNullAsZero = False
		Me.txtCdMatricula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCdMatricula.HelpButton = True
		Me.txtCdMatricula.KeyPreview = True
		Me.txtCdMatricula.Location = New System.Drawing.Point(62, 80)
		Me.txtCdMatricula.MaxLength = 8
		Me.txtCdMatricula.Name = "txtCdMatricula"
		Me.txtCdMatricula.Size = New System.Drawing.Size(139, 20)
		Me.txtCdMatricula.TabIndex = 1
		'
		'mskdtInicioPeriodo
		'
		Me.mskdtInicioPeriodo.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskdtInicioPeriodo.Caption = "Período:"
		Me.mskdtInicioPeriodo.ConsiderNullAsZero = False
		Me.mskdtInicioPeriodo.DataType = SUControls.SUMaskDataType.DateTime
		Me.mskdtInicioPeriodo.Enabled = False
		Me.mskdtInicioPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInicioPeriodo.KeyPreview = True
		Me.mskdtInicioPeriodo.Location = New System.Drawing.Point(110, 140)
		Me.mskdtInicioPeriodo.Mask = "DD/MM/YYYY"
		Me.mskdtInicioPeriodo.Name = "mskdtInicioPeriodo"
		Me.mskdtInicioPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdtInicioPeriodo.Size = New System.Drawing.Size(137, 20)
		Me.mskdtInicioPeriodo.TabIndex = 20
		'
		'mskdtInicioConcessao
		'
		Me.mskdtInicioConcessao.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskdtInicioConcessao.Caption = "Concessão:"
		Me.mskdtInicioConcessao.ConsiderNullAsZero = False
		Me.mskdtInicioConcessao.DataType = SUControls.SUMaskDataType.DateTime
		Me.mskdtInicioConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInicioConcessao.HelpButton = True
		Me.mskdtInicioConcessao.KeyPreview = True
		Me.mskdtInicioConcessao.Location = New System.Drawing.Point(98, 112)
		Me.mskdtInicioConcessao.Mask = "DD/MM/YYYY"
		Me.mskdtInicioConcessao.Name = "mskdtInicioConcessao"
		Me.mskdtInicioConcessao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdtInicioConcessao.Size = New System.Drawing.Size(169, 20)
		Me.mskdtInicioConcessao.TabIndex = 3
		Me.mskdtInicioConcessao.Version = SUControls.SUMaskButton.VB6
		'
		'mskdtFimConcessao
		'
		Me.mskdtFimConcessao.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskdtFimConcessao.Caption = "até:"
		Me.mskdtFimConcessao.ConsiderNullAsZero = False
		Me.mskdtFimConcessao.DataType = SUControls.SUMaskDataType.DateTime
		Me.mskdtFimConcessao.Enabled = False
		Me.mskdtFimConcessao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtFimConcessao.KeyPreview = True
		Me.mskdtFimConcessao.Location = New System.Drawing.Point(272, 112)
		Me.mskdtFimConcessao.Mask = "DD/MM/YYYY"
		Me.mskdtFimConcessao.Name = "mskdtFimConcessao"
		Me.mskdtFimConcessao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdtFimConcessao.Size = New System.Drawing.Size(113, 20)
		Me.mskdtFimConcessao.TabIndex = 21
		'
		'mskdtFimPeriodo
		'
		Me.mskdtFimPeriodo.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskdtFimPeriodo.Caption = "até:"
		Me.mskdtFimPeriodo.ConsiderNullAsZero = False
		Me.mskdtFimPeriodo.DataType = SUControls.SUMaskDataType.DateTime
		Me.mskdtFimPeriodo.Enabled = False
		Me.mskdtFimPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtFimPeriodo.KeyPreview = True
		Me.mskdtFimPeriodo.Location = New System.Drawing.Point(272, 140)
		Me.mskdtFimPeriodo.Mask = "DD/MM/YYYY"
		Me.mskdtFimPeriodo.Name = "mskdtFimPeriodo"
		Me.mskdtFimPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdtFimPeriodo.Size = New System.Drawing.Size(113, 20)
		Me.mskdtFimPeriodo.TabIndex = 22
		'
		'trgDataFerias
		'
		Me.trgDataFerias.AutoRedraw = True
		Me.trgDataFerias.Editable = True
		Me.trgDataFerias.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
		Me.trgDataFerias.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.trgDataFerias.KeyPreview = True
		SUGridColumn1.DataType = SUControls.SUGridColumnDataType.DateTime
		SUGridColumn1.Editable = True
		SUGridColumn1.Header = "Data Início"
		SUGridColumn1.LeaveIfEmpty = True
		SUGridColumn1.Length = 10
		SUGridColumn1.Mask = "DD/MM/YYYY"
		SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn1.VListStyle = 0
		SUGridColumn1.Width = 13
		SUGridColumn1.ZeroIsValid = False
		SUGridColumn2.DataType = SUControls.SUGridColumnDataType.DateTime
		SUGridColumn2.Header = "Data Final"
		SUGridColumn2.Length = 10
		SUGridColumn2.Mask = "DD/MM/YYYY"
		SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn2.VListStyle = 0
		SUGridColumn2.Width = 13
		SUGridColumn2.ZeroIsValid = False
		SUGridColumn3.DataType = SUControls.SUGridColumnDataType.Number
		SUGridColumn3.Editable = True
		SUGridColumn3.Header = "Dias de Férias"
		SUGridColumn3.Length = 0
		SUGridColumn3.Mask = "###"
		SUGridColumn3.Required = True
		SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn3.VListStyle = 0
		SUGridColumn3.ZeroIsValid = False
		SUGridColumn4.Header = "Ato Legal"
		SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridVListItem1.Data = " "
		SUGridVListItem1.Picture = CType(resources.GetObject("SuGridVListItem1.Picture"), System.Drawing.Image)
		SUGridVListItem1.Text = ""
		SUGridColumn4.VList.Add(SUGridVListItem1)
		SUGridColumn4.VListDefault = 1
		SUGridColumn4.VListStyle = 16
		SUGridColumn4.VListTranslate = True
		SUGridColumn4.Width = 9
		SUGridColumn4.ZeroIsValid = False
		SUGridColumn5.DataType = SUControls.SUGridColumnDataType.Number
		SUGridColumn5.Editable = True
		SUGridColumn5.Header = "IdMovtoAtoLegalConc"
		SUGridColumn5.Length = 0
		SUGridColumn5.Mask = "####"
		SUGridColumn5.Scrollbar = SUControls.SUGridScrollBar.None
		SUGridColumn5.Visible = False
		SUGridColumn5.VListStyle = 0
		SUGridColumn5.Width = 19
		SUGridColumn5.ZeroIsValid = False
		SUGridLayout1.Columns.Add(SUGridColumn1)
		SUGridLayout1.Columns.Add(SUGridColumn2)
		SUGridLayout1.Columns.Add(SUGridColumn3)
		SUGridLayout1.Columns.Add(SUGridColumn4)
		SUGridLayout1.Columns.Add(SUGridColumn5)
		Me.trgDataFerias.Layouts.Add(SUGridLayout1)
		Me.trgDataFerias.LineInsertType = SUControls.SUGridLineInsertType.Bottom
		Me.trgDataFerias.Location = New System.Drawing.Point(196, 232)
		Me.trgDataFerias.MarqueeStyle = SUControls.SUGridMarqueeStyle.HighlightRowScrollKeepLastWhenPossible
		Me.trgDataFerias.Name = "trgDataFerias"
		Me.trgDataFerias.RemoveEmptyRowOnExit = True
		Me.trgDataFerias.Size = New System.Drawing.Size(331, 106)
		Me.trgDataFerias.TabIndex = 7
		'
		'msknrPeriodo
		'
		Me.msknrPeriodo.Alignment = SUControls.SUMaskAlignment.Right
		Me.msknrPeriodo.Caption = "Número:"
		Me.msknrPeriodo.ConsiderNullAsZero = False
		Me.msknrPeriodo.DataType = SUControls.SUMaskDataType.Number
		Me.msknrPeriodo.Enabled = False
		Me.msknrPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrPeriodo.KeyPreview = True
		Me.msknrPeriodo.Location = New System.Drawing.Point(476, 140)
		Me.msknrPeriodo.Mask = "#0"
		Me.msknrPeriodo.Name = "msknrPeriodo"
		Me.msknrPeriodo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.msknrPeriodo.Size = New System.Drawing.Size(71, 20)
		Me.msknrPeriodo.TabIndex = 23
		'
		'mskdtInterrupcao
		'
		Me.mskdtInterrupcao.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskdtInterrupcao.Caption = "Data da Interrupção:"
		Me.mskdtInterrupcao.ConsiderNullAsZero = False
		Me.mskdtInterrupcao.DataType = SUControls.SUMaskDataType.DateTime
		Me.mskdtInterrupcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdtInterrupcao.HelpButton = True
		Me.mskdtInterrupcao.KeyPreview = True
		Me.mskdtInterrupcao.Location = New System.Drawing.Point(54, 170)
		Me.mskdtInterrupcao.Mask = "DD/MM/YYYY"
		Me.mskdtInterrupcao.Name = "mskdtInterrupcao"
		Me.mskdtInterrupcao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdtInterrupcao.Size = New System.Drawing.Size(213, 20)
		Me.mskdtInterrupcao.TabIndex = 4
		Me.mskdtInterrupcao.Version = SUControls.SUMaskButton.VB6
		'
		'mskdsMotivoInterrupcao
		'
		Me.mskdsMotivoInterrupcao.Caption = "Motivo da Interrupção:"
		Me.mskdsMotivoInterrupcao.ConsiderNullAsZero = False
		Me.mskdsMotivoInterrupcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskdsMotivoInterrupcao.KeyPreview = True
		Me.mskdsMotivoInterrupcao.Location = New System.Drawing.Point(46, 202)
		Me.mskdsMotivoInterrupcao.MaxLength = 50
		Me.mskdsMotivoInterrupcao.Name = "mskdsMotivoInterrupcao"
		Me.mskdsMotivoInterrupcao.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskdsMotivoInterrupcao.Size = New System.Drawing.Size(505, 20)
		Me.mskdsMotivoInterrupcao.TabIndex = 5
		'
		'msknrDiasSaldoSemRemuner
		'
		Me.msknrDiasSaldoSemRemuner.Alignment = SUControls.SUMaskAlignment.Right
		Me.msknrDiasSaldoSemRemuner.Caption = "Dias de Férias Interrompidas:"
		Me.msknrDiasSaldoSemRemuner.ConsiderNullAsZero = False
		Me.msknrDiasSaldoSemRemuner.DataType = SUControls.SUMaskDataType.Number
		Me.msknrDiasSaldoSemRemuner.Enabled = False
		Me.msknrDiasSaldoSemRemuner.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.msknrDiasSaldoSemRemuner.KeyPreview = True
		Me.msknrDiasSaldoSemRemuner.Location = New System.Drawing.Point(20, 232)
		Me.msknrDiasSaldoSemRemuner.Mask = "#0"
		Me.msknrDiasSaldoSemRemuner.Name = "msknrDiasSaldoSemRemuner"
		Me.msknrDiasSaldoSemRemuner.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.msknrDiasSaldoSemRemuner.Size = New System.Drawing.Size(169, 21)
		Me.msknrDiasSaldoSemRemuner.TabIndex = 6
		'
		'cmdAtoLegal
		'
		Me.cmdAtoLegal.BackColor = System.Drawing.SystemColors.ButtonFace
		Me.cmdAtoLegal.Enabled = False
		Me.cmdAtoLegal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.cmdAtoLegal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAtoLegal.Image = CType(resources.GetObject("cmdAtoLegal.Image"), System.Drawing.Image)
		Me.cmdAtoLegal.Location = New System.Drawing.Point(268, 172)
		Me.cmdAtoLegal.Name = "cmdAtoLegal"
		Me.cmdAtoLegal.Picture = CType(resources.GetObject("cmdAtoLegal.Picture"), System.Drawing.Image)
		Me.cmdAtoLegal.Size = New System.Drawing.Size(92, 24)
		Me.cmdAtoLegal.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
		Me.cmdAtoLegal.TabIndex = 25
		Me.cmdAtoLegal.Text = "&Ato Legal"
		Me.cmdAtoLegal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
		Me.cmdAtoLegal.UseVisualStyleBackColor = False
		'
		'mskSaldo
		'
		Me.mskSaldo.Alignment = SUControls.SUMaskAlignment.Right
		Me.mskSaldo.Caption = "Saldo de Férias Interrompidas:"
		Me.mskSaldo.ConsiderNullAsZero = False
		Me.mskSaldo.DataType = SUControls.SUMaskDataType.Number
		Me.mskSaldo.Enabled = False
		Me.mskSaldo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskSaldo.KeyPreview = True
		Me.mskSaldo.Location = New System.Drawing.Point(12, 312)
		Me.mskSaldo.Mask = "#0"
		Me.mskSaldo.Name = "mskSaldo"
		Me.mskSaldo.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
		Me.mskSaldo.Size = New System.Drawing.Size(177, 21)
		Me.mskSaldo.TabIndex = 26
		'
		'lblStatus
		'
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(116, 348)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.Size = New System.Drawing.Size(413, 29)
		Me.lblStatus.TabIndex = 24
		'
		'lblnmFuncionario
		'
		Me.lblnmFuncionario.BackColor = System.Drawing.SystemColors.Control
		Me.lblnmFuncionario.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
		Me.lblnmFuncionario.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblnmFuncionario.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblnmFuncionario.Location = New System.Drawing.Point(226, 48)
		Me.lblnmFuncionario.Name = "lblnmFuncionario"
		Me.lblnmFuncionario.Size = New System.Drawing.Size(217, 23)
		Me.lblnmFuncionario.TabIndex = 11
		'
		'frmInterrupcaoFerias
		'
		Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
		Me.CancelButton = Me.sbbButtonBar
		Me.ClientSize = New System.Drawing.Size(633, 382)
		Me.Controls.Add(Me.sbbButtonBar)
		Me.Controls.Add(Me.mskSqContrato)
		Me.Controls.Add(Me.txtNmFuncionario)
		Me.Controls.Add(Me.txtCdMatricula)
		Me.Controls.Add(Me.mskdtInicioPeriodo)
		Me.Controls.Add(Me.mskdtInicioConcessao)
		Me.Controls.Add(Me.mskdtFimConcessao)
		Me.Controls.Add(Me.mskdtFimPeriodo)
		Me.Controls.Add(Me.trgDataFerias)
		Me.Controls.Add(Me.msknrPeriodo)
		Me.Controls.Add(Me.mskdtInterrupcao)
		Me.Controls.Add(Me.mskdsMotivoInterrupcao)
		Me.Controls.Add(Me.msknrDiasSaldoSemRemuner)
		Me.Controls.Add(Me.cmdAtoLegal)
		Me.Controls.Add(Me.mskSaldo)
		Me.Controls.Add(Me.lblStatus)
		Me.Controls.Add(Me.lblnmFuncionario)
		Me.HelpContextID = 458000
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(8, 86)
		Me.MaxButton = False
		Me.MDIChild = True
		Me.Name = "frmInterrupcaoFerias"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Interrupção de Férias"
		CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskSqContrato, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtNmFuncionario, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtCdMatricula, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInicioPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInicioConcessao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtFimConcessao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtFimPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.trgDataFerias, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrPeriodo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdtInterrupcao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskdsMotivoInterrupcao, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.msknrDiasSaldoSemRemuner, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskSaldo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtNmFuncionario As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents mskdtInicioPeriodo As SUControls.SUMask
    Public WithEvents mskdtInicioConcessao As SUControls.SUMask
    Public WithEvents mskdtFimConcessao As SUControls.SUMask
    Public WithEvents mskdtFimPeriodo As SUControls.SUMask
    Public WithEvents trgDataFerias As SUControls.SUGrid
    Public WithEvents msknrPeriodo As SUControls.SUMask
    Public WithEvents mskdtInterrupcao As SUControls.SUMask
    Public WithEvents mskdsMotivoInterrupcao As SUControls.SUMask
    Public WithEvents msknrDiasSaldoSemRemuner As SUControls.SUMask
    Public WithEvents cmdAtoLegal As SUControls.SUCommandButton
    Public WithEvents mskSaldo As SUControls.SUMask
    Public WithEvents lblStatus As SUControls.SULabel
    Public WithEvents lblnmFuncionario As SUControls.SULabel
End Class
