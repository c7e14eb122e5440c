Partial Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

    'NOTA: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem1 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridVListItem2 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SUGridVListItem3 As SUControls.SUGridVListItem = New SUControls.SUGridVListItem()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmResumoDespesaOrcam))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.Frame1 = New SUControls.SUFrame()
        Me.chkListaCodigoAplicacao = New SUControls.SUCheckBox()
        Me.chkListaFonteRecurso = New SUControls.SUCheckBox()
        Me.trgFonteRecurso = New SUControls.SUGrid()
        Me.Frame3D4 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraMensal = New SUControls.SUFrame()
        Me.mskdtMesInicial = New SUControls.SUMask()
        Me.SpndtMes = New VBLibrary.VB6UpDown()
        Me.lbldsMesExtenso = New SUControls.SULabel()
        Me.fraOpcao = New SUControls.SUFrame()
        Me.optOpcao_005 = New SUControls.SUOptionButton()
        Me.optOpcao_004 = New SUControls.SUOptionButton()
        Me.optOpcao_003 = New SUControls.SUOptionButton()
        Me.optOpcao_002 = New SUControls.SUOptionButton()
        Me.optOpcao_001 = New SUControls.SUOptionButton()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraListar = New SUControls.SUFrame()
        Me.chkListaEmpenhadoBruto = New SUControls.SUCheckBox()
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.trgFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D4.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMensal.SuspendLayout()
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraOpcao.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraListar.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(272, 140)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(265, 73)
        Me.fraPeriodo.TabIndex = 8
        Me.fraPeriodo.TabStop = False
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data de Movimento Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.ddByte
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(20, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.ddVertical
        Me.mskdtInicial.Size = New System.Drawing.Size(220, 20)
        Me.mskdtInicial.TabIndex = 8
        Me.mskdtInicial.Version = SUControls.SUMaskButton.ddV1
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data de Movimento Final:"
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.ddByte
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(24, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.ddVertical
        Me.mskdtFinal.Size = New System.Drawing.Size(216, 20)
        Me.mskdtFinal.TabIndex = 9
        Me.mskdtFinal.Version = SUControls.SUMaskButton.ddV1
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.chkListaCodigoAplicacao)
        Me.Frame1.Controls.Add(Me.chkListaFonteRecurso)
        Me.Frame1.Controls.Add(Me.trgFonteRecurso)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 272)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(533, 85)
        Me.Frame1.TabIndex = 11
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Fonte de Recursos"
        '
        'chkListaCodigoAplicacao
        '
        Me.chkListaCodigoAplicacao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaCodigoAplicacao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaCodigoAplicacao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaCodigoAplicacao.Location = New System.Drawing.Point(14, 52)
        Me.chkListaCodigoAplicacao.Name = "chkListaCodigoAplicacao"
        Me.chkListaCodigoAplicacao.Size = New System.Drawing.Size(231, 18)
        Me.chkListaCodigoAplicacao.TabIndex = 12
        Me.chkListaCodigoAplicacao.Text = "Por Código de &Aplicação"
        Me.chkListaCodigoAplicacao.UseVisualStyleBackColor = False
        '
        'chkListaFonteRecurso
        '
        Me.chkListaFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaFonteRecurso.Location = New System.Drawing.Point(14, 28)
        Me.chkListaFonteRecurso.Name = "chkListaFonteRecurso"
        Me.chkListaFonteRecurso.Size = New System.Drawing.Size(139, 18)
        Me.chkListaFonteRecurso.TabIndex = 11
        Me.chkListaFonteRecurso.Text = "Por &Fonte de Recursos"
        Me.chkListaFonteRecurso.UseVisualStyleBackColor = False
        '
        'trgFonteRecurso
        '
        Me.trgFonteRecurso.AutoRedraw = True
        Me.trgFonteRecurso.Editable = True
        Me.trgFonteRecurso.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgFonteRecurso.HorzScrollBar = SUControls.SUGridScrollBar.ddAsNecessary
        Me.trgFonteRecurso.InsertEmptyRowOnEnter = True
        Me.trgFonteRecurso.KeyPreview = True
        SUGridColumn1.Alignment = SUControls.SUGridAlignment.ddRight
        SUGridColumn1.DataType = SUControls.SUGridColumnDataType.ddNumeric
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Fonte de Recursos"
        SUGridColumn1.HeaderAlign = SUControls.SUGridAlignment.ddRight
        SUGridColumn1.HelpButton = True
        SUGridColumn1.HelpContextID = 351411
        SUGridColumn1.LeaveIfEmpty = True
        SUGridColumn1.Length = 0
        SUGridColumn1.Mask = "######"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.ddAsNecessary
        SUGridColumn1.ToolTipType = SUControls.SUGridToolTipType.ddToolTipMessage
        SUGridVListItem1.Data = "N"
        SUGridVListItem1.Text = "N 7 O"
        SUGridVListItem2.Data = "S"
        SUGridVListItem2.Text = "4"
        SUGridColumn1.VList.Add(SUGridVListItem1)
        SUGridColumn1.VList.Add(SUGridVListItem2)
        SUGridColumn1.VListDefault = 1
        SUGridColumn1.VListStyle = 0
        SUGridColumn1.Width = 20
        SUGridColumn1.ZeroIsValid = True
        SUGridColumn2.Alignment = SUControls.SUGridAlignment.ddRight
        SUGridColumn2.DataType = SUControls.SUGridColumnDataType.ddNumeric
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Código de Aplicação"
        SUGridColumn2.HeaderAlign = SUControls.SUGridAlignment.ddRight
        SUGridColumn2.HelpButton = True
        SUGridColumn2.HelpContextID = 351412
        SUGridColumn2.LeaveIfEmpty = True
        SUGridColumn2.Length = 0
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.ddAsNecessary
        SUGridColumn2.ToolTipType = SUControls.SUGridToolTipType.ddToolTipMessage
        SUGridVListItem3.Data = "N"
        SUGridVListItem3.Text = ""
        SUGridColumn2.VList.Add(SUGridVListItem3)
        SUGridColumn2.VListDefault = 1
        SUGridColumn2.VListStyle = 0
        SUGridColumn2.Width = 19
        SUGridColumn2.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        Me.trgFonteRecurso.Layouts.Add(SUGridLayout1)
        Me.trgFonteRecurso.LineInsertType = SUControls.SUGridLineInsertType.ddInsertAfter
        Me.trgFonteRecurso.Location = New System.Drawing.Point(254, 12)
        Me.trgFonteRecurso.Name = "trgFonteRecurso"
        Me.trgFonteRecurso.RemoveEmptyRowOnExit = True
        Me.trgFonteRecurso.Size = New System.Drawing.Size(274, 70)
        Me.trgFonteRecurso.TabIndex = 14
        Me.trgFonteRecurso.Tag = "0"
        '
        'Frame3D4
        '
        Me.Frame3D4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D4.Controls.Add(Me.mskcdUG)
        Me.Frame3D4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D4.Location = New System.Drawing.Point(4, 40)
        Me.Frame3D4.Name = "Frame3D4"
        Me.Frame3D4.Size = New System.Drawing.Size(533, 51)
        Me.Frame3D4.TabIndex = 1
        Me.Frame3D4.TabStop = False
        Me.Frame3D4.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.ddRight
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.ddWord
        Me.mskcdUG.DescriptionLength = 32
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(8, 20)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.ddVertical
        Me.mskcdUG.Size = New System.Drawing.Size(459, 20)
        Me.mskcdUG.TabIndex = 1
        '
        'fraMensal
        '
        Me.fraMensal.BackColor = System.Drawing.SystemColors.Control
        Me.fraMensal.Controls.Add(Me.mskdtMesInicial)
        Me.fraMensal.Controls.Add(Me.SpndtMes)
        Me.fraMensal.Controls.Add(Me.lbldsMesExtenso)
        Me.fraMensal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMensal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMensal.Location = New System.Drawing.Point(272, 92)
        Me.fraMensal.Name = "fraMensal"
        Me.fraMensal.Size = New System.Drawing.Size(265, 45)
        Me.fraMensal.TabIndex = 7
        Me.fraMensal.TabStop = False
        Me.fraMensal.Text = "Período"
        '
        'mskdtMesInicial
        '
        Me.mskdtMesInicial.Alignment = SUControls.SUMaskAlignment.ddRight
        Me.mskdtMesInicial.Caption = "Mês:"
        Me.mskdtMesInicial.ConsiderNullAsZero = False
        Me.mskdtMesInicial.DataType = SUControls.SUMaskDataType.ddWord
        Me.mskdtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtMesInicial.KeyPreview = True
        Me.mskdtMesInicial.Location = New System.Drawing.Point(30, 18)
        Me.mskdtMesInicial.Mask = "##"
        Me.mskdtMesInicial.Name = "mskdtMesInicial"
        Me.mskdtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.ddVertical
        Me.mskdtMesInicial.Size = New System.Drawing.Size(53, 20)
        Me.mskdtMesInicial.TabIndex = 7
        '
        'SpndtMes
        '
        Me.SpndtMes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMes.Location = New System.Drawing.Point(82, 18)
        Me.SpndtMes.Name = "SpndtMes"
        Me.SpndtMes.Size = New System.Drawing.Size(13, 19)
        Me.SpndtMes.TabIndex = 16
        Me.SpndtMes.TabStop = False
        '
        'lbldsMesExtenso
        '
        Me.lbldsMesExtenso.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbldsMesExtenso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldsMesExtenso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbldsMesExtenso.Location = New System.Drawing.Point(100, 20)
        Me.lbldsMesExtenso.Name = "lbldsMesExtenso"
        Me.lbldsMesExtenso.Size = New System.Drawing.Size(125, 13)
        Me.lbldsMesExtenso.TabIndex = 18
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcao_005)
        Me.fraOpcao.Controls.Add(Me.optOpcao_004)
        Me.fraOpcao.Controls.Add(Me.optOpcao_003)
        Me.fraOpcao.Controls.Add(Me.optOpcao_002)
        Me.fraOpcao.Controls.Add(Me.optOpcao_001)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(4, 92)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(265, 121)
        Me.fraOpcao.TabIndex = 2
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        '
        'optOpcao_005
        '
        Me.optOpcao_005.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_005.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_005.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_005.Location = New System.Drawing.Point(44, 98)
        Me.optOpcao_005.Name = "optOpcao_005"
        Me.optOpcao_005.Size = New System.Drawing.Size(213, 18)
        Me.optOpcao_005.TabIndex = 6
        Me.optOpcao_005.TabStop = True
        Me.optOpcao_005.Text = "&Simplificado por Natureza da Despesa"
        Me.optOpcao_005.UseVisualStyleBackColor = False
        '
        'optOpcao_004
        '
        Me.optOpcao_004.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_004.Location = New System.Drawing.Point(44, 78)
        Me.optOpcao_004.Name = "optOpcao_004"
        Me.optOpcao_004.Size = New System.Drawing.Size(103, 18)
        Me.optOpcao_004.TabIndex = 5
        Me.optOpcao_004.TabStop = True
        Me.optOpcao_004.Text = "Sintético &Pago"
        Me.optOpcao_004.UseVisualStyleBackColor = False
        '
        'optOpcao_003
        '
        Me.optOpcao_003.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_003.Location = New System.Drawing.Point(44, 58)
        Me.optOpcao_003.Name = "optOpcao_003"
        Me.optOpcao_003.Size = New System.Drawing.Size(131, 18)
        Me.optOpcao_003.TabIndex = 4
        Me.optOpcao_003.TabStop = True
        Me.optOpcao_003.Text = "Sintético &Empenhado"
        Me.optOpcao_003.UseVisualStyleBackColor = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(44, 38)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(214, 18)
        Me.optOpcao_002.TabIndex = 3
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "Po&r Natureza da Despesa"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(44, 18)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(165, 18)
        Me.optOpcao_001.TabIndex = 2
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "P&or Órgão"
        Me.optOpcao_001.UseVisualStyleBackColor = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(539, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkListaEmpenhadoBruto)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(4, 216)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(535, 57)
        Me.fraListar.TabIndex = 10
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkListaEmpenhadoBruto
        '
        Me.chkListaEmpenhadoBruto.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaEmpenhadoBruto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaEmpenhadoBruto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaEmpenhadoBruto.Location = New System.Drawing.Point(16, 26)
        Me.chkListaEmpenhadoBruto.Name = "chkListaEmpenhadoBruto"
        Me.chkListaEmpenhadoBruto.Size = New System.Drawing.Size(119, 18)
        Me.chkListaEmpenhadoBruto.TabIndex = 10
        Me.chkListaEmpenhadoBruto.Text = "Empenhado &Bruto"
        Me.chkListaEmpenhadoBruto.UseVisualStyleBackColor = False
        '
        'frmResumoDespesaOrcam
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(539, 359)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3D4)
        Me.Controls.Add(Me.fraMensal)
        Me.Controls.Add(Me.fraOpcao)
        Me.Controls.Add(Me.fraListar)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(252, 93)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmResumoDespesaOrcam"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Resumo da Despesa Orçamentária"
        Me.fraPeriodo.ResumeLayout(False)
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D4.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMensal.ResumeLayout(False)
        CType(Me.mskdtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraOpcao.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraListar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
