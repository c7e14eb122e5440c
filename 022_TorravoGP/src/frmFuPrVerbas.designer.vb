Partial Class frmFuPrVerbas
    Inherits frmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout4 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn31 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn32 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn33 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn34 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout5 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn35 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn36 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn37 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn38 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout6 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn39 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn40 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn41 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn42 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout7 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn43 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn44 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn45 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn46 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn47 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem13 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem14 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridLayout8 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn48 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn49 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn50 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn51 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout9 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn52 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn53 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn54 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn55 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridLayout10 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn56 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn57 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn58 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridColumn59 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton10 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.picTabs = New SUControls.SUTab()
        Me.picTabs_TabPage0 = New System.Windows.Forms.TabPage()
        Me.picRemuneracao = New SUControls.SUPictureBox()
        Me.optRemLiquido = New SUControls.SUOptionButton()
        Me.optRemBruto = New SUControls.SUOptionButton()
        Me.fraRemuneracao = New SUControls.SUFrame()
        Me.tgrRemuneracao = New SUControls.SUGrid()
        Me.picTabs_TabPage1 = New System.Windows.Forms.TabPage()
        Me.PicAposentado = New SUControls.SUPictureBox()
        Me.fraAposentado = New SUControls.SUFrame()
        Me.tgrAposentadoria = New SUControls.SUGrid()
        Me.optApoLiquido = New SUControls.SUOptionButton()
        Me.optApoBruto = New SUControls.SUOptionButton()
        Me.picTabs_TabPage2 = New System.Windows.Forms.TabPage()
        Me.picPensao = New SUControls.SUPictureBox()
        Me.optPenBruto = New SUControls.SUOptionButton()
        Me.optPenLiquido = New SUControls.SUOptionButton()
        Me.fraPensao = New SUControls.SUFrame()
        Me.TgrPensao = New SUControls.SUGrid()
        Me.picTabs_TabPage3 = New System.Windows.Forms.TabPage()
        Me.picPessoal = New SUControls.SUPictureBox()
        Me.Frame2 = New SUControls.SUFrame()
        Me.tgrPessoal = New SUControls.SUGrid()
        Me.picTabs_TabPage4 = New System.Windows.Forms.TabPage()
        Me.picPatronal = New SUControls.SUPictureBox()
        Me.Frame3 = New SUControls.SUFrame()
        Me.tgrPatronal = New SUControls.SUGrid()
        Me.picTabs_TabPage5 = New System.Windows.Forms.TabPage()
        Me.PicBeneficio = New SUControls.SUPictureBox()
        Me.fraBeneficio = New SUControls.SUFrame()
        Me.tgrBeneficio = New SUControls.SUGrid()
        Me.picTabs_TabPage6 = New System.Windows.Forms.TabPage()
        Me.picAmortizacao = New SUControls.SUPictureBox()
        Me.fraAmortizacao = New SUControls.SUFrame()
        Me.trgAmortizacao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs.SuspendLayout()
        Me.picTabs_TabPage0.SuspendLayout()
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picRemuneracao.SuspendLayout()
        Me.fraRemuneracao.SuspendLayout()
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage1.SuspendLayout()
        CType(Me.PicAposentado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicAposentado.SuspendLayout()
        Me.fraAposentado.SuspendLayout()
        CType(Me.tgrAposentadoria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage2.SuspendLayout()
        CType(Me.picPensao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPensao.SuspendLayout()
        Me.fraPensao.SuspendLayout()
        CType(Me.TgrPensao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage3.SuspendLayout()
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPessoal.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.tgrPessoal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage4.SuspendLayout()
        CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picPatronal.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.tgrPatronal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage5.SuspendLayout()
        CType(Me.PicBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicBeneficio.SuspendLayout()
        Me.fraBeneficio.SuspendLayout()
        CType(Me.tgrBeneficio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picTabs_TabPage6.SuspendLayout()
        CType(Me.picAmortizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.picAmortizacao.SuspendLayout()
        Me.fraAmortizacao.SuspendLayout()
        CType(Me.trgAmortizacao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picTabs
        '
        Me.picTabs.Controls.Add(Me.picTabs_TabPage0)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage1)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage2)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage3)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage4)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage5)
        Me.picTabs.Controls.Add(Me.picTabs_TabPage6)
        Me.picTabs.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs.ItemSize = New System.Drawing.Size(62, 20)
        Me.picTabs.Location = New System.Drawing.Point(4, 41)
        Me.picTabs.Multiline = True
        Me.picTabs.Name = "picTabs"
        Me.picTabs.SelectedIndex = 0
        Me.picTabs.ShowToolTips = True
        Me.picTabs.Size = New System.Drawing.Size(632, 301)
        Me.picTabs.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.picTabs.Tab = 0S
        Me.picTabs.TabCaptionAlignment = System.Drawing.StringAlignment.Center
        Me.picTabs.TabIndex = 1
        Me.picTabs.TabMaxWidth = 0!
        Me.picTabs.TabStop = False
        '
        'picTabs_TabPage0
        '
        Me.picTabs_TabPage0.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage0.Controls.Add(Me.picRemuneracao)
        Me.picTabs_TabPage0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage0.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage0.Name = "picTabs_TabPage0"
        Me.picTabs_TabPage0.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage0.TabIndex = 0
        Me.picTabs_TabPage0.Text = "Remuneração"
        '
        'picRemuneracao
        '
        Me.picRemuneracao.BackColor = System.Drawing.Color.Yellow
        Me.picRemuneracao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picRemuneracao.Controls.Add(Me.optRemLiquido)
        Me.picRemuneracao.Controls.Add(Me.optRemBruto)
        Me.picRemuneracao.Controls.Add(Me.fraRemuneracao)
        Me.picRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picRemuneracao.ForeColor = System.Drawing.SystemColors.Control
        Me.picRemuneracao.HelpContextID = 235410
        Me.picRemuneracao.Location = New System.Drawing.Point(4, 4)
        Me.picRemuneracao.Name = "picRemuneracao"
        Me.picRemuneracao.ScaleHeight = 4209.746!
        Me.picRemuneracao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picRemuneracao.ScaleWidth = 8865.998!
        Me.picRemuneracao.Size = New System.Drawing.Size(593, 269)
        Me.picRemuneracao.TabIndex = 2
        Me.picRemuneracao.TabStop = False
        '
        'optRemLiquido
        '
        Me.optRemLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.optRemLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRemLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRemLiquido.HelpContextID = 274020
        Me.optRemLiquido.Location = New System.Drawing.Point(310, 5)
        Me.optRemLiquido.Name = "optRemLiquido"
        Me.optRemLiquido.Size = New System.Drawing.Size(113, 19)
        Me.optRemLiquido.TabIndex = 4
        Me.optRemLiquido.Text = "Líqui&do"
        Me.optRemLiquido.UseVisualStyleBackColor = False
        '
        'optRemBruto
        '
        Me.optRemBruto.BackColor = System.Drawing.SystemColors.Control
        Me.optRemBruto.Checked = True
        Me.optRemBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRemBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRemBruto.HelpContextID = 274020
        Me.optRemBruto.Location = New System.Drawing.Point(235, 5)
        Me.optRemBruto.Name = "optRemBruto"
        Me.optRemBruto.Size = New System.Drawing.Size(72, 19)
        Me.optRemBruto.TabIndex = 3
        Me.optRemBruto.TabStop = True
        Me.optRemBruto.Text = "&Bruto"
        Me.optRemBruto.UseVisualStyleBackColor = False
        '
        'fraRemuneracao
        '
        Me.fraRemuneracao.BackColor = System.Drawing.SystemColors.Control
        Me.fraRemuneracao.Controls.Add(Me.tgrRemuneracao)
        Me.fraRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRemuneracao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRemuneracao.Location = New System.Drawing.Point(2, 25)
        Me.fraRemuneracao.Name = "fraRemuneracao"
        Me.fraRemuneracao.Size = New System.Drawing.Size(588, 240)
        Me.fraRemuneracao.TabIndex = 5
        Me.fraRemuneracao.TabStop = False
        Me.fraRemuneracao.Text = "Verbas de Remuneração(Bruto)"
        '
        'tgrRemuneracao
        '
        Me.tgrRemuneracao.AutoRedraw = True
        Me.tgrRemuneracao.Editable = True
        Me.tgrRemuneracao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrRemuneracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrRemuneracao.HelpContextID = 274021
        Me.tgrRemuneracao.KeyPreview = True
        SUGridColumn31.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn31.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn31.Editable = True
        SUGridColumn31.Field = "cdVerba"
        SUGridColumn31.Header = "Verba"
        SUGridColumn31.LeaveIfEmpty = True
        SUGridColumn31.LeaveIfZero = True
        SUGridColumn31.Length = 4
        SUGridColumn31.Mask = "###0"
        SUGridColumn31.Required = True
        SUGridColumn31.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn31.VListStyle = 0
        SUGridColumn31.Width = 12
        SUGridColumn31.ZeroIsValid = False
        SUGridColumn32.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn32.Field = "dsVerba"
        SUGridColumn32.Header = "Descrição"
        SUGridColumn32.Length = 0
        SUGridColumn32.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn32.VListStyle = 0
        SUGridColumn32.Width = 50
        SUGridColumn32.ZeroIsValid = False
        SUGridColumn33.Editable = True
        SUGridColumn33.Header = "(+/-)"
        SUGridColumn33.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn33.Length = 1
        SUGridColumn33.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn33.VListStyle = 0
        SUGridColumn33.Width = 5
        SUGridColumn33.ZeroIsValid = False
        SUGridColumn34.Editable = True
        SUGridColumn34.Header = "Valor Mensal/Integral"
        SUGridColumn34.LeaveIfEmpty = True
        SUGridColumn34.LeaveIfZero = True
        SUGridColumn34.Length = 0
        SUGridColumn34.Required = True
        SUGridColumn34.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn34.VListStyle = 0
        SUGridColumn34.Width = 26
        SUGridColumn34.ZeroIsValid = False
        SUGridLayout4.Columns.Add(SUGridColumn31)
        SUGridLayout4.Columns.Add(SUGridColumn32)
        SUGridLayout4.Columns.Add(SUGridColumn33)
        SUGridLayout4.Columns.Add(SUGridColumn34)
        Me.tgrRemuneracao.Layouts.Add(SUGridLayout4)
        Me.tgrRemuneracao.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.tgrRemuneracao.Location = New System.Drawing.Point(2, 12)
        Me.tgrRemuneracao.Name = "tgrRemuneracao"
        Me.tgrRemuneracao.RemoveEmptyRowOnExit = True
        Me.tgrRemuneracao.Size = New System.Drawing.Size(583, 214)
        Me.tgrRemuneracao.TabIndex = 6
        '
        'picTabs_TabPage1
        '
        Me.picTabs_TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage1.Controls.Add(Me.PicAposentado)
        Me.picTabs_TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage1.Name = "picTabs_TabPage1"
        Me.picTabs_TabPage1.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage1.TabIndex = 1
        Me.picTabs_TabPage1.Text = "Aposentadoria"
        '
        'PicAposentado
        '
        Me.PicAposentado.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PicAposentado.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicAposentado.Controls.Add(Me.fraAposentado)
        Me.PicAposentado.Controls.Add(Me.optApoLiquido)
        Me.PicAposentado.Controls.Add(Me.optApoBruto)
        Me.PicAposentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicAposentado.ForeColor = System.Drawing.SystemColors.Control
        Me.PicAposentado.HelpContextID = 235400
        Me.PicAposentado.Location = New System.Drawing.Point(4, 4)
        Me.PicAposentado.Name = "PicAposentado"
        Me.PicAposentado.ScaleHeight = 4209.745!
        Me.PicAposentado.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicAposentado.ScaleWidth = 8835.893!
        Me.PicAposentado.Size = New System.Drawing.Size(591, 269)
        Me.PicAposentado.TabIndex = 7
        Me.PicAposentado.TabStop = False
        '
        'fraAposentado
        '
        Me.fraAposentado.BackColor = System.Drawing.SystemColors.Control
        Me.fraAposentado.Controls.Add(Me.tgrAposentadoria)
        Me.fraAposentado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAposentado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAposentado.Location = New System.Drawing.Point(1, 25)
        Me.fraAposentado.Name = "fraAposentado"
        Me.fraAposentado.Size = New System.Drawing.Size(585, 241)
        Me.fraAposentado.TabIndex = 10
        Me.fraAposentado.TabStop = False
        Me.fraAposentado.Text = "Verbas de Aposentadoria(Bruto)"
        '
        'tgrAposentadoria
        '
        Me.tgrAposentadoria.AutoRedraw = True
        Me.tgrAposentadoria.Editable = True
        Me.tgrAposentadoria.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrAposentadoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrAposentadoria.HelpContextID = 274031
        Me.tgrAposentadoria.KeyPreview = True
        SUGridColumn35.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn35.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn35.Editable = True
        SUGridColumn35.Field = "cdVerba"
        SUGridColumn35.Header = "Verba"
        SUGridColumn35.LeaveIfEmpty = True
        SUGridColumn35.LeaveIfZero = True
        SUGridColumn35.Length = 4
        SUGridColumn35.Mask = "###0"
        SUGridColumn35.Required = True
        SUGridColumn35.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn35.VListStyle = 0
        SUGridColumn35.Width = 12
        SUGridColumn35.ZeroIsValid = False
        SUGridColumn36.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn36.Field = "dsVerba"
        SUGridColumn36.Header = "Descrição"
        SUGridColumn36.Length = 0
        SUGridColumn36.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn36.VListStyle = 0
        SUGridColumn36.Width = 50
        SUGridColumn36.ZeroIsValid = False
        SUGridColumn37.Editable = True
        SUGridColumn37.Header = "(+/-)"
        SUGridColumn37.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn37.Length = 1
        SUGridColumn37.Required = True
        SUGridColumn37.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn37.VListStyle = 0
        SUGridColumn37.Width = 5
        SUGridColumn37.ZeroIsValid = False
        SUGridColumn38.Editable = True
        SUGridColumn38.Header = "Valor Mensal/Integral"
        SUGridColumn38.LeaveIfEmpty = True
        SUGridColumn38.LeaveIfZero = True
        SUGridColumn38.Length = 0
        SUGridColumn38.Required = True
        SUGridColumn38.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn38.VListStyle = 0
        SUGridColumn38.Width = 26
        SUGridColumn38.ZeroIsValid = False
        SUGridLayout5.Columns.Add(SUGridColumn35)
        SUGridLayout5.Columns.Add(SUGridColumn36)
        SUGridLayout5.Columns.Add(SUGridColumn37)
        SUGridLayout5.Columns.Add(SUGridColumn38)
        Me.tgrAposentadoria.Layouts.Add(SUGridLayout5)
        Me.tgrAposentadoria.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.tgrAposentadoria.Location = New System.Drawing.Point(2, 14)
        Me.tgrAposentadoria.Name = "tgrAposentadoria"
        Me.tgrAposentadoria.RemoveEmptyRowOnExit = True
        Me.tgrAposentadoria.Size = New System.Drawing.Size(579, 214)
        Me.tgrAposentadoria.TabIndex = 11
        '
        'optApoLiquido
        '
        Me.optApoLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.optApoLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApoLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApoLiquido.HelpContextID = 274030
        Me.optApoLiquido.Location = New System.Drawing.Point(310, 5)
        Me.optApoLiquido.Name = "optApoLiquido"
        Me.optApoLiquido.Size = New System.Drawing.Size(113, 19)
        Me.optApoLiquido.TabIndex = 9
        Me.optApoLiquido.Text = "Líqui&do"
        Me.optApoLiquido.UseVisualStyleBackColor = False
        '
        'optApoBruto
        '
        Me.optApoBruto.BackColor = System.Drawing.SystemColors.Control
        Me.optApoBruto.Checked = True
        Me.optApoBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optApoBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optApoBruto.HelpContextID = 274030
        Me.optApoBruto.Location = New System.Drawing.Point(235, 5)
        Me.optApoBruto.Name = "optApoBruto"
        Me.optApoBruto.Size = New System.Drawing.Size(72, 19)
        Me.optApoBruto.TabIndex = 8
        Me.optApoBruto.TabStop = True
        Me.optApoBruto.Text = "&Bruto"
        Me.optApoBruto.UseVisualStyleBackColor = False
        '
        'picTabs_TabPage2
        '
        Me.picTabs_TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage2.Controls.Add(Me.picPensao)
        Me.picTabs_TabPage2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage2.Name = "picTabs_TabPage2"
        Me.picTabs_TabPage2.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage2.TabIndex = 2
        Me.picTabs_TabPage2.Text = "Pensão"
        '
        'picPensao
        '
        Me.picPensao.BackColor = System.Drawing.SystemColors.Control
        Me.picPensao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picPensao.Controls.Add(Me.optPenBruto)
        Me.picPensao.Controls.Add(Me.optPenLiquido)
        Me.picPensao.Controls.Add(Me.fraPensao)
        Me.picPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPensao.ForeColor = System.Drawing.SystemColors.Control
        Me.picPensao.HelpContextID = 235400
        Me.picPensao.Location = New System.Drawing.Point(4, 4)
        Me.picPensao.Name = "picPensao"
        Me.picPensao.ScaleHeight = 4193.858!
        Me.picPensao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPensao.ScaleWidth = 8850.945!
        Me.picPensao.Size = New System.Drawing.Size(592, 268)
        Me.picPensao.TabIndex = 12
        Me.picPensao.TabStop = False
        '
        'optPenBruto
        '
        Me.optPenBruto.BackColor = System.Drawing.SystemColors.Control
        Me.optPenBruto.Checked = True
        Me.optPenBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPenBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPenBruto.HelpContextID = 274010
        Me.optPenBruto.Location = New System.Drawing.Point(235, 5)
        Me.optPenBruto.Name = "optPenBruto"
        Me.optPenBruto.Size = New System.Drawing.Size(72, 19)
        Me.optPenBruto.TabIndex = 13
        Me.optPenBruto.TabStop = True
        Me.optPenBruto.Text = "&Bruto"
        Me.optPenBruto.UseVisualStyleBackColor = False
        '
        'optPenLiquido
        '
        Me.optPenLiquido.BackColor = System.Drawing.SystemColors.Control
        Me.optPenLiquido.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optPenLiquido.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPenLiquido.HelpContextID = 274010
        Me.optPenLiquido.Location = New System.Drawing.Point(310, 5)
        Me.optPenLiquido.Name = "optPenLiquido"
        Me.optPenLiquido.Size = New System.Drawing.Size(113, 19)
        Me.optPenLiquido.TabIndex = 14
        Me.optPenLiquido.Text = "Líqui&do"
        Me.optPenLiquido.UseVisualStyleBackColor = False
        '
        'fraPensao
        '
        Me.fraPensao.BackColor = System.Drawing.SystemColors.Control
        Me.fraPensao.Controls.Add(Me.TgrPensao)
        Me.fraPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPensao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPensao.Location = New System.Drawing.Point(0, 24)
        Me.fraPensao.Name = "fraPensao"
        Me.fraPensao.Size = New System.Drawing.Size(589, 242)
        Me.fraPensao.TabIndex = 15
        Me.fraPensao.TabStop = False
        Me.fraPensao.Text = "Verbas de Pensão(Bruto)"
        '
        'TgrPensao
        '
        Me.TgrPensao.AutoRedraw = True
        Me.TgrPensao.Editable = True
        Me.TgrPensao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.TgrPensao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TgrPensao.HelpContextID = 274011
        Me.TgrPensao.KeyPreview = True
        SUGridColumn39.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn39.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn39.Editable = True
        SUGridColumn39.Field = "cdVerba"
        SUGridColumn39.Header = "Verba"
        SUGridColumn39.LeaveIfEmpty = True
        SUGridColumn39.LeaveIfZero = True
        SUGridColumn39.Length = 4
        SUGridColumn39.Mask = "###0"
        SUGridColumn39.Required = True
        SUGridColumn39.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn39.VListStyle = 0
        SUGridColumn39.Width = 12
        SUGridColumn39.ZeroIsValid = False
        SUGridColumn40.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn40.Field = "dsVerba"
        SUGridColumn40.Header = "Descrição"
        SUGridColumn40.Length = 0
        SUGridColumn40.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn40.VListStyle = 0
        SUGridColumn40.Width = 52
        SUGridColumn40.ZeroIsValid = False
        SUGridColumn41.Editable = True
        SUGridColumn41.Header = "(+/-)"
        SUGridColumn41.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn41.Length = 1
        SUGridColumn41.Required = True
        SUGridColumn41.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn41.VListStyle = 0
        SUGridColumn41.Width = 5
        SUGridColumn41.ZeroIsValid = False
        SUGridColumn42.Editable = True
        SUGridColumn42.Header = "Valor Mensal/Integral"
        SUGridColumn42.LeaveIfEmpty = True
        SUGridColumn42.LeaveIfZero = True
        SUGridColumn42.Length = 0
        SUGridColumn42.Required = True
        SUGridColumn42.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn42.VListStyle = 0
        SUGridColumn42.Width = 22
        SUGridColumn42.ZeroIsValid = False
        SUGridLayout6.Columns.Add(SUGridColumn39)
        SUGridLayout6.Columns.Add(SUGridColumn40)
        SUGridLayout6.Columns.Add(SUGridColumn41)
        SUGridLayout6.Columns.Add(SUGridColumn42)
        Me.TgrPensao.Layouts.Add(SUGridLayout6)
        Me.TgrPensao.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.TgrPensao.Location = New System.Drawing.Point(2, 12)
        Me.TgrPensao.Name = "TgrPensao"
        Me.TgrPensao.RemoveEmptyRowOnExit = True
        Me.TgrPensao.Size = New System.Drawing.Size(583, 214)
        Me.TgrPensao.TabIndex = 16
        '
        'picTabs_TabPage3
        '
        Me.picTabs_TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage3.Controls.Add(Me.picPessoal)
        Me.picTabs_TabPage3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage3.Name = "picTabs_TabPage3"
        Me.picTabs_TabPage3.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage3.TabIndex = 3
        Me.picTabs_TabPage3.Text = "Contrib.Pessoal"
        '
        'picPessoal
        '
        Me.picPessoal.BackColor = System.Drawing.Color.Lime
        Me.picPessoal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picPessoal.Controls.Add(Me.Frame2)
        Me.picPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPessoal.ForeColor = System.Drawing.SystemColors.Control
        Me.picPessoal.HelpContextID = 235420
        Me.picPessoal.Location = New System.Drawing.Point(4, 4)
        Me.picPessoal.Name = "picPessoal"
        Me.picPessoal.ScaleHeight = 4225.631!
        Me.picPessoal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPessoal.ScaleWidth = 8881.05!
        Me.picPessoal.Size = New System.Drawing.Size(594, 270)
        Me.picPessoal.TabIndex = 17
        Me.picPessoal.TabStop = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.tgrPessoal)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 8)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(590, 259)
        Me.Frame2.TabIndex = 18
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Verbas de Contribuição Pessoal"
        '
        'tgrPessoal
        '
        Me.tgrPessoal.AutoRedraw = True
        Me.tgrPessoal.Editable = True
        Me.tgrPessoal.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPessoal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPessoal.HelpContextID = 204000
        Me.tgrPessoal.KeyPreview = True
        SUGridColumn43.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn43.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn43.Editable = True
        SUGridColumn43.Field = "cdVerba"
        SUGridColumn43.Header = "Verba"
        SUGridColumn43.LeaveIfEmpty = True
        SUGridColumn43.LeaveIfZero = True
        SUGridColumn43.Length = 4
        SUGridColumn43.Mask = "###0"
        SUGridColumn43.Required = True
        SUGridColumn43.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn43.VListStyle = 0
        SUGridColumn43.Width = 12
        SUGridColumn43.ZeroIsValid = False
        SUGridColumn44.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn44.Field = "dsVerba"
        SUGridColumn44.Header = "Descrição"
        SUGridColumn44.Length = 0
        SUGridColumn44.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn44.VListStyle = 0
        SUGridColumn44.Width = 41
        SUGridColumn44.ZeroIsValid = False
        SUGridColumn45.Editable = True
        SUGridColumn45.Header = "(+/-)"
        SUGridColumn45.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn45.Length = 1
        SUGridColumn45.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn45.VListStyle = 0
        SUGridColumn45.Width = 5
        SUGridColumn45.ZeroIsValid = False
        SUGridColumn46.Editable = True
        SUGridColumn46.Header = "Valor Mensal/Integral"
        SUGridColumn46.Length = 0
        SUGridColumn46.Required = True
        SUGridColumn46.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn46.VListStyle = 0
        SUGridColumn46.Width = 22
        SUGridColumn46.ZeroIsValid = False
        SUGridColumn47.Editable = True
        SUGridColumn47.Header = "Décimo"
        SUGridColumn47.LeaveIfEmpty = True
        SUGridColumn47.LeaveIfZero = True
        SUGridColumn47.Length = 0
        SUGridColumn47.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridVListItem13.Data = "S"
        SUGridVListItem13.Text = "Sim"
        SUGridVListItem14.Data = "N"
        SUGridVListItem14.Text = "Não"
        SUGridColumn47.VList.Add(SUGridVListItem13)
        SUGridColumn47.VList.Add(SUGridVListItem14)
        SUGridColumn47.VListCycle = True
        SUGridColumn47.VListStyle = 81
        SUGridColumn47.VListTranslate = True
        SUGridColumn47.VListType = SUControls.SUGridVListType.sgvListList
        SUGridColumn47.Width = 8
        SUGridColumn47.ZeroIsValid = False
        SUGridLayout7.Columns.Add(SUGridColumn43)
        SUGridLayout7.Columns.Add(SUGridColumn44)
        SUGridLayout7.Columns.Add(SUGridColumn45)
        SUGridLayout7.Columns.Add(SUGridColumn46)
        SUGridLayout7.Columns.Add(SUGridColumn47)
        Me.tgrPessoal.Layouts.Add(SUGridLayout7)
        Me.tgrPessoal.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.tgrPessoal.Location = New System.Drawing.Point(0, 13)
        Me.tgrPessoal.Name = "tgrPessoal"
        Me.tgrPessoal.RemoveEmptyRowOnExit = True
        Me.tgrPessoal.Size = New System.Drawing.Size(585, 232)
        Me.tgrPessoal.TabIndex = 19
        '
        'picTabs_TabPage4
        '
        Me.picTabs_TabPage4.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage4.Controls.Add(Me.picPatronal)
        Me.picTabs_TabPage4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage4.Name = "picTabs_TabPage4"
        Me.picTabs_TabPage4.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage4.TabIndex = 4
        Me.picTabs_TabPage4.Text = "Contrib.Entidade"
        '
        'picPatronal
        '
        Me.picPatronal.BackColor = System.Drawing.Color.Cyan
        Me.picPatronal.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picPatronal.Controls.Add(Me.Frame3)
        Me.picPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picPatronal.ForeColor = System.Drawing.SystemColors.Control
        Me.picPatronal.HelpContextID = 235430
        Me.picPatronal.Location = New System.Drawing.Point(4, 4)
        Me.picPatronal.Name = "picPatronal"
        Me.picPatronal.ScaleHeight = 4193.86!
        Me.picPatronal.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picPatronal.ScaleWidth = 8865.998!
        Me.picPatronal.Size = New System.Drawing.Size(593, 268)
        Me.picPatronal.TabIndex = 20
        Me.picPatronal.TabStop = False
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.tgrPatronal)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(1, 10)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(589, 255)
        Me.Frame3.TabIndex = 21
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Verbas de Contribuição da Entidade"
        '
        'tgrPatronal
        '
        Me.tgrPatronal.AutoRedraw = True
        Me.tgrPatronal.Editable = True
        Me.tgrPatronal.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrPatronal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrPatronal.HelpContextID = 204000
        Me.tgrPatronal.KeyPreview = True
        SUGridColumn48.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn48.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn48.Editable = True
        SUGridColumn48.Field = "cdVerba"
        SUGridColumn48.Header = "Verba"
        SUGridColumn48.LeaveIfEmpty = True
        SUGridColumn48.LeaveIfZero = True
        SUGridColumn48.Length = 4
        SUGridColumn48.Mask = "####"
        SUGridColumn48.Required = True
        SUGridColumn48.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn48.VListStyle = 0
        SUGridColumn48.Width = 12
        SUGridColumn48.ZeroIsValid = False
        SUGridColumn49.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn49.Field = "dsVerba"
        SUGridColumn49.Header = "Descrição"
        SUGridColumn49.Length = 0
        SUGridColumn49.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn49.VListStyle = 0
        SUGridColumn49.Width = 50
        SUGridColumn49.ZeroIsValid = False
        SUGridColumn50.Editable = True
        SUGridColumn50.Header = "(+/-)"
        SUGridColumn50.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn50.Length = 1
        SUGridColumn50.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn50.VListStyle = 0
        SUGridColumn50.Width = 5
        SUGridColumn50.ZeroIsValid = False
        SUGridColumn51.Editable = True
        SUGridColumn51.Header = "Valor Mensal/Integral"
        SUGridColumn51.LeaveIfEmpty = True
        SUGridColumn51.LeaveIfZero = True
        SUGridColumn51.Length = 0
        SUGridColumn51.Required = True
        SUGridColumn51.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn51.VListStyle = 0
        SUGridColumn51.Width = 26
        SUGridColumn51.ZeroIsValid = False
        SUGridLayout8.Columns.Add(SUGridColumn48)
        SUGridLayout8.Columns.Add(SUGridColumn49)
        SUGridLayout8.Columns.Add(SUGridColumn50)
        SUGridLayout8.Columns.Add(SUGridColumn51)
        Me.tgrPatronal.Layouts.Add(SUGridLayout8)
        Me.tgrPatronal.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.tgrPatronal.Location = New System.Drawing.Point(4, 12)
        Me.tgrPatronal.Name = "tgrPatronal"
        Me.tgrPatronal.RemoveEmptyRowOnExit = True
        Me.tgrPatronal.Size = New System.Drawing.Size(581, 232)
        Me.tgrPatronal.TabIndex = 22
        '
        'picTabs_TabPage5
        '
        Me.picTabs_TabPage5.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage5.Controls.Add(Me.PicBeneficio)
        Me.picTabs_TabPage5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage5.Name = "picTabs_TabPage5"
        Me.picTabs_TabPage5.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage5.TabIndex = 5
        Me.picTabs_TabPage5.Text = "Benefício"
        '
        'PicBeneficio
        '
        Me.PicBeneficio.BackColor = System.Drawing.Color.Red
        Me.PicBeneficio.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.PicBeneficio.Controls.Add(Me.fraBeneficio)
        Me.PicBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PicBeneficio.ForeColor = System.Drawing.SystemColors.Control
        Me.PicBeneficio.HelpContextID = 235420
        Me.PicBeneficio.Location = New System.Drawing.Point(4, 4)
        Me.PicBeneficio.Name = "PicBeneficio"
        Me.PicBeneficio.ScaleHeight = 4193.86!
        Me.PicBeneficio.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.PicBeneficio.ScaleWidth = 8850.945!
        Me.PicBeneficio.Size = New System.Drawing.Size(592, 268)
        Me.PicBeneficio.TabIndex = 23
        Me.PicBeneficio.TabStop = False
        '
        'fraBeneficio
        '
        Me.fraBeneficio.BackColor = System.Drawing.SystemColors.Control
        Me.fraBeneficio.Controls.Add(Me.tgrBeneficio)
        Me.fraBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBeneficio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBeneficio.Location = New System.Drawing.Point(0, 10)
        Me.fraBeneficio.Name = "fraBeneficio"
        Me.fraBeneficio.Size = New System.Drawing.Size(590, 255)
        Me.fraBeneficio.TabIndex = 24
        Me.fraBeneficio.TabStop = False
        Me.fraBeneficio.Text = "Verbas de Benefício"
        '
        'tgrBeneficio
        '
        Me.tgrBeneficio.AutoRedraw = True
        Me.tgrBeneficio.Editable = True
        Me.tgrBeneficio.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.tgrBeneficio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tgrBeneficio.HelpContextID = 204000
        Me.tgrBeneficio.KeyPreview = True
        SUGridColumn52.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn52.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn52.Editable = True
        SUGridColumn52.Field = "cdVerba"
        SUGridColumn52.Header = "Verba"
        SUGridColumn52.LeaveIfEmpty = True
        SUGridColumn52.LeaveIfZero = True
        SUGridColumn52.Length = 4
        SUGridColumn52.Mask = "###0"
        SUGridColumn52.Required = True
        SUGridColumn52.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn52.VListStyle = 0
        SUGridColumn52.Width = 12
        SUGridColumn52.ZeroIsValid = False
        SUGridColumn53.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn53.Field = "dsVerba"
        SUGridColumn53.Header = "Descrição"
        SUGridColumn53.Length = 0
        SUGridColumn53.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn53.VListStyle = 0
        SUGridColumn53.Width = 50
        SUGridColumn53.ZeroIsValid = False
        SUGridColumn54.Editable = True
        SUGridColumn54.Header = "(+/-)"
        SUGridColumn54.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn54.Length = 1
        SUGridColumn54.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn54.VListStyle = 0
        SUGridColumn54.Width = 5
        SUGridColumn54.ZeroIsValid = False
        SUGridColumn55.Editable = True
        SUGridColumn55.Header = "Valor Mensal/Integral"
        SUGridColumn55.LeaveIfEmpty = True
        SUGridColumn55.LeaveIfZero = True
        SUGridColumn55.Length = 0
        SUGridColumn55.Required = True
        SUGridColumn55.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn55.VListStyle = 0
        SUGridColumn55.Width = 26
        SUGridColumn55.ZeroIsValid = False
        SUGridLayout9.Columns.Add(SUGridColumn52)
        SUGridLayout9.Columns.Add(SUGridColumn53)
        SUGridLayout9.Columns.Add(SUGridColumn54)
        SUGridLayout9.Columns.Add(SUGridColumn55)
        Me.tgrBeneficio.Layouts.Add(SUGridLayout9)
        Me.tgrBeneficio.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.tgrBeneficio.Location = New System.Drawing.Point(2, 12)
        Me.tgrBeneficio.Name = "tgrBeneficio"
        Me.tgrBeneficio.RemoveEmptyRowOnExit = True
        Me.tgrBeneficio.Size = New System.Drawing.Size(582, 232)
        Me.tgrBeneficio.TabIndex = 25
        '
        'picTabs_TabPage6
        '
        Me.picTabs_TabPage6.BackColor = System.Drawing.SystemColors.Control
        Me.picTabs_TabPage6.Controls.Add(Me.picAmortizacao)
        Me.picTabs_TabPage6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picTabs_TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.picTabs_TabPage6.Name = "picTabs_TabPage6"
        Me.picTabs_TabPage6.Size = New System.Drawing.Size(624, 273)
        Me.picTabs_TabPage6.TabIndex = 6
        Me.picTabs_TabPage6.Text = "Amortização"
        '
        'picAmortizacao
        '
        Me.picAmortizacao.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.picAmortizacao.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbFixedSingle
        Me.picAmortizacao.Controls.Add(Me.fraAmortizacao)
        Me.picAmortizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picAmortizacao.ForeColor = System.Drawing.SystemColors.Control
        Me.picAmortizacao.HelpContextID = 235420
        Me.picAmortizacao.Location = New System.Drawing.Point(4, 4)
        Me.picAmortizacao.Name = "picAmortizacao"
        Me.picAmortizacao.ScaleHeight = 4193.86!
        Me.picAmortizacao.ScaleMode = VBLibrary.VBRUN.ScaleModeConstants.vbUser
        Me.picAmortizacao.ScaleWidth = 8850.945!
        Me.picAmortizacao.Size = New System.Drawing.Size(592, 268)
        Me.picAmortizacao.TabIndex = 26
        Me.picAmortizacao.TabStop = False
        '
        'fraAmortizacao
        '
        Me.fraAmortizacao.BackColor = System.Drawing.SystemColors.Control
        Me.fraAmortizacao.Controls.Add(Me.trgAmortizacao)
        Me.fraAmortizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAmortizacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAmortizacao.Location = New System.Drawing.Point(0, 10)
        Me.fraAmortizacao.Name = "fraAmortizacao"
        Me.fraAmortizacao.Size = New System.Drawing.Size(590, 255)
        Me.fraAmortizacao.TabIndex = 27
        Me.fraAmortizacao.TabStop = False
        Me.fraAmortizacao.Text = "Verbas de Amortização"
        '
        'trgAmortizacao
        '
        Me.trgAmortizacao.AutoRedraw = True
        Me.trgAmortizacao.Editable = True
        Me.trgAmortizacao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgAmortizacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgAmortizacao.HelpContextID = 204000
        Me.trgAmortizacao.KeyPreview = True
        SUGridColumn56.Alignment = SUControls.SUGridAlignment.Center
        SUGridColumn56.DataType = SUControls.SUGridColumnDataType.sgcTypeNumeric
        SUGridColumn56.Editable = True
        SUGridColumn56.Field = "cdVerba"
        SUGridColumn56.Header = "Verba"
        SUGridColumn56.LeaveIfEmpty = True
        SUGridColumn56.LeaveIfZero = True
        SUGridColumn56.Length = 4
        SUGridColumn56.Mask = "###0"
        SUGridColumn56.Required = True
        SUGridColumn56.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn56.VListStyle = 0
        SUGridColumn56.Width = 12
        SUGridColumn56.ZeroIsValid = False
        SUGridColumn57.Alignment = SUControls.SUGridAlignment.Left
        SUGridColumn57.Field = "dsVerba"
        SUGridColumn57.Header = "Descrição"
        SUGridColumn57.Length = 0
        SUGridColumn57.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn57.VListStyle = 0
        SUGridColumn57.Width = 50
        SUGridColumn57.ZeroIsValid = False
        SUGridColumn58.Editable = True
        SUGridColumn58.Header = "(+/-)"
        SUGridColumn58.HeaderAlign = SUControls.SUGridAlignment.Left
        SUGridColumn58.Length = 1
        SUGridColumn58.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn58.VListStyle = 0
        SUGridColumn58.Width = 5
        SUGridColumn58.ZeroIsValid = False
        SUGridColumn59.Editable = True
        SUGridColumn59.Header = "Valor Mensal/Integral"
        SUGridColumn59.LeaveIfEmpty = True
        SUGridColumn59.LeaveIfZero = True
        SUGridColumn59.Length = 0
        SUGridColumn59.Required = True
        SUGridColumn59.Scrollbar = SUControls.SUGridScrollBar.sgsbHorizontal
        SUGridColumn59.VListStyle = 0
        SUGridColumn59.Width = 26
        SUGridColumn59.ZeroIsValid = False
        SUGridLayout10.Columns.Add(SUGridColumn56)
        SUGridLayout10.Columns.Add(SUGridColumn57)
        SUGridLayout10.Columns.Add(SUGridColumn58)
        SUGridLayout10.Columns.Add(SUGridColumn59)
        Me.trgAmortizacao.Layouts.Add(SUGridLayout10)
        Me.trgAmortizacao.LineInsertType = SUControls.SUGridLineInsertType.sgLineInsertNone
        Me.trgAmortizacao.Location = New System.Drawing.Point(2, 12)
        Me.trgAmortizacao.Name = "trgAmortizacao"
        Me.trgAmortizacao.RemoveEmptyRowOnExit = True
        Me.trgAmortizacao.Size = New System.Drawing.Size(582, 232)
        Me.trgAmortizacao.TabIndex = 28
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton9.AccessKey = "G"
        SUButtonBarButton9.Default = True
        SUButtonBarButton9.Text = "Grava"
        SUButtonBarButton10.AccessKey = "L"
        SUButtonBarButton10.CausesValidation = False
        SUButtonBarButton10.Default = True
        SUButtonBarButton10.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton9)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton10)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(639, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'frmFuPrVerbas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(639, 345)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.picTabs)
        Me.HelpContextID = 274000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(76, 149)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmFuPrVerbas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Verbas"
        CType(Me.picTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs.ResumeLayout(False)
        Me.picTabs_TabPage0.ResumeLayout(False)
        CType(Me.picRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picRemuneracao.ResumeLayout(False)
        Me.fraRemuneracao.ResumeLayout(False)
        CType(Me.tgrRemuneracao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage1.ResumeLayout(False)
        CType(Me.PicAposentado, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicAposentado.ResumeLayout(False)
        Me.fraAposentado.ResumeLayout(False)
        CType(Me.tgrAposentadoria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage2.ResumeLayout(False)
        CType(Me.picPensao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPensao.ResumeLayout(False)
        Me.fraPensao.ResumeLayout(False)
        CType(Me.TgrPensao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage3.ResumeLayout(False)
        CType(Me.picPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPessoal.ResumeLayout(False)
        Me.Frame2.ResumeLayout(False)
        CType(Me.tgrPessoal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage4.ResumeLayout(False)
        CType(Me.picPatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picPatronal.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.tgrPatronal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage5.ResumeLayout(False)
        CType(Me.PicBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicBeneficio.ResumeLayout(False)
        Me.fraBeneficio.ResumeLayout(False)
        CType(Me.tgrBeneficio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picTabs_TabPage6.ResumeLayout(False)
        CType(Me.picAmortizacao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.picAmortizacao.ResumeLayout(False)
        Me.fraAmortizacao.ResumeLayout(False)
        CType(Me.trgAmortizacao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
