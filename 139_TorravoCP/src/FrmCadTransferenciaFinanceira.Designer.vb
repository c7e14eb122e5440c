Partial Class frmCadTransferenciaFinanceira
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents mskcdUGOrigem As SUControls.SUMask
    Public WithEvents txtVlMovimento As SUControls.SUMask
    Public WithEvents txtdsFinalidade As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdUGDestino As SUControls.SUMask
    Public WithEvents ocxdtAlteracao As SUControls.SUFocusButton
    Public WithEvents mskdtAlteracao As SUControls.SUMask
    Public WithEvents mskcdTransferenciaFinanceira As SUControls.SUMask
    Public WithEvents trgTransferenciaFinanceiraFR As SUControls.SUGrid
    Public WithEvents PanRelatorio As SUControls.SUPictureBox
    Public WithEvents cmdCancela As SUControls.SUCommandButton
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents fraRelatorio_001 As SUControls.SUFrame
    Public WithEvents optOpcaoRelatorio_000 As SUControls.SUOptionButton
    Public WithEvents optOpcaoRelatorio_001 As SUControls.SUOptionButton
    Public WithEvents mskcdUnidadeConcessora As SUControls.SUMask
    Public WithEvents mskcdUnidadeRecebedora As SUControls.SUMask
    'OBSERVAçÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbButtonBar_Button1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButtonBar_Button5 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCadTransferenciaFinanceira))
        Dim SugridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim trgTransferenciaFinanceiraFR_Column1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim trgTransferenciaFinanceiraFR_Column2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.mskcdUGOrigem = New SUControls.SUMask
        Me.txtVlMovimento = New SUControls.SUMask
        Me.txtdsFinalidade = New SUControls.SUMask
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.mskcdUGDestino = New SUControls.SUMask
        Me.ocxdtAlteracao = New SUControls.SUFocusButton
        Me.mskdtAlteracao = New SUControls.SUMask
        Me.mskcdTransferenciaFinanceira = New SUControls.SUMask
        Me.trgTransferenciaFinanceiraFR = New SUControls.SUGrid
        Me.PanRelatorio = New SUControls.SUPictureBox
        Me.cmdCancela = New SUControls.SUCommandButton
        Me.cmdOK = New SUControls.SUCommandButton
        Me.fraRelatorio_001 = New SUControls.SUFrame
        Me.optOpcaoRelatorio_000 = New SUControls.SUOptionButton
        Me.optOpcaoRelatorio_001 = New SUControls.SUOptionButton
        Me.mskcdUnidadeConcessora = New SUControls.SUMask
        Me.mskcdUnidadeRecebedora = New SUControls.SUMask
        CType(Me.mskcdUGOrigem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtVlMovimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsFinalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUGDestino, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdTransferenciaFinanceira, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trgTransferenciaFinanceiraFR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanRelatorio, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanRelatorio.SuspendLayout()
        Me.fraRelatorio_001.SuspendLayout()
        CType(Me.mskcdUnidadeConcessora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidadeRecebedora, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mskcdUGOrigem
        '
        Me.mskcdUGOrigem.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUGOrigem.Caption = "Órgão Concessor:"
        Me.mskcdUGOrigem.ConsiderNullAsZero = False
        Me.mskcdUGOrigem.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdUGOrigem.DescriptionLength = 30
        Me.mskcdUGOrigem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUGOrigem.HelpButton = True
        Me.mskcdUGOrigem.KeyPreview = True
        Me.mskcdUGOrigem.Location = New System.Drawing.Point(8, 93)
        Me.mskcdUGOrigem.Mask = "0000"
        Me.mskcdUGOrigem.Name = "mskcdUGOrigem"
        Me.mskcdUGOrigem.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUGOrigem.Size = New System.Drawing.Size(491, 20)
        Me.mskcdUGOrigem.TabIndex = 2
        '
        'txtVlMovimento
        '
        Me.txtVlMovimento.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtVlMovimento.Caption = "Valor Total:"
        Me.txtVlMovimento.ConsiderNullAsZero = False
        Me.txtVlMovimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVlMovimento.KeyPreview = True
        Me.txtVlMovimento.Location = New System.Drawing.Point(40, 228)
        Me.txtVlMovimento.MaxLength = 20
        Me.txtVlMovimento.Name = "txtVlMovimento"
        Me.txtVlMovimento.Size = New System.Drawing.Size(197, 20)
        Me.txtVlMovimento.TabIndex = 7
        Me.txtVlMovimento.Tag = "N 13,2"
        '
        'txtdsFinalidade
        '
        Me.txtdsFinalidade.Caption = "Finalidade:"
        Me.txtdsFinalidade.ConsiderNullAsZero = False
        Me.txtdsFinalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFinalidade.KeyPreview = True
        Me.txtdsFinalidade.Location = New System.Drawing.Point(44, 183)
        Me.txtdsFinalidade.MaxLength = 100
        Me.txtdsFinalidade.MultiLine = True
        Me.txtdsFinalidade.Name = "txtdsFinalidade"
        Me.txtdsFinalidade.Size = New System.Drawing.Size(693, 41)
        Me.txtdsFinalidade.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBar_Button1.AccessKey = "G"
        sbbButtonBar_Button1.Default = True
        sbbButtonBar_Button1.Text = "Grava"
        sbbButtonBar_Button2.AccessKey = "E"
        sbbButtonBar_Button2.CausesValidation = False
        sbbButtonBar_Button2.Default = True
        sbbButtonBar_Button2.Enabled = False
        sbbButtonBar_Button2.Text = "Exclui"
        sbbButtonBar_Button3.AccessKey = "I"
        sbbButtonBar_Button3.CausesValidation = False
        sbbButtonBar_Button3.Default = True
        sbbButtonBar_Button3.Text = "Imprime"
        sbbButtonBar_Button4.AccessKey = "L"
        sbbButtonBar_Button4.CausesValidation = False
        sbbButtonBar_Button4.Default = True
        sbbButtonBar_Button4.Text = "Limpa"
        sbbButtonBar_Button5.CausesValidation = False
        sbbButtonBar_Button5.Enabled = False
        sbbButtonBar_Button5.Picture = CType(resources.GetObject("SuButtonBarButton5.Picture"), System.Drawing.Image)
        sbbButtonBar_Button5.Text = "Ajuste de Transferência Financeira de UG para Órgão"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button4)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBar_Button5)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(846, 39)
        Me.sbbButtonBar.TabIndex = 8
        '
        'mskcdUGDestino
        '
        Me.mskcdUGDestino.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUGDestino.Caption = "Órgão Recebedor:"
        Me.mskcdUGDestino.ConsiderNullAsZero = False
        Me.mskcdUGDestino.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdUGDestino.DescriptionLength = 30
        Me.mskcdUGDestino.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUGDestino.HelpButton = True
        Me.mskcdUGDestino.KeyPreview = True
        Me.mskcdUGDestino.Location = New System.Drawing.Point(8, 137)
        Me.mskcdUGDestino.Mask = "0000"
        Me.mskcdUGDestino.Name = "mskcdUGDestino"
        Me.mskcdUGDestino.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUGDestino.Size = New System.Drawing.Size(491, 20)
        Me.mskcdUGDestino.TabIndex = 4
        '
        'ocxdtAlteracao
        '
        Me.ocxdtAlteracao.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ocxdtAlteracao.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ocxdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ocxdtAlteracao.Image = CType(resources.GetObject("ocxdtAlteracao.Image"), System.Drawing.Image)
        Me.ocxdtAlteracao.Location = New System.Drawing.Point(189, 71)
        Me.ocxdtAlteracao.Name = "ocxdtAlteracao"
        Me.ocxdtAlteracao.Picture = CType(resources.GetObject("ocxdtAlteracao.Picture"), System.Drawing.Image)
        Me.ocxdtAlteracao.Size = New System.Drawing.Size(19, 19)
        Me.ocxdtAlteracao.Style = VBLibrary.VBRUN.ButtonConstants.vbButtonGraphical
        Me.ocxdtAlteracao.TabIndex = 9
        Me.ocxdtAlteracao.TabStop = False
        Me.ocxdtAlteracao.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ocxdtAlteracao.UseVisualStyleBackColor = False
        '
        'mskdtAlteracao
        '
        Me.mskdtAlteracao.Caption = "Data de Alteração:"
        Me.mskdtAlteracao.ConsiderNullAsZero = False
        Me.mskdtAlteracao.DataType = SUControls.SUMaskDataType.Data
        Me.mskdtAlteracao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtAlteracao.HelpButton = True
        Me.mskdtAlteracao.KeyPreview = True
        Me.mskdtAlteracao.Location = New System.Drawing.Point(4, 70)
        Me.mskdtAlteracao.Mask = "DD/MM/YYYY"
        Me.mskdtAlteracao.Name = "mskdtAlteracao"
        Me.mskdtAlteracao.Size = New System.Drawing.Size(184, 20)
        Me.mskdtAlteracao.TabIndex = 1
        Me.mskdtAlteracao.Version = SUControls.SUMaskButton.Form
        '
        'mskcdTransferenciaFinanceira
        '
        Me.mskcdTransferenciaFinanceira.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdTransferenciaFinanceira.Caption = "Código:"
        Me.mskcdTransferenciaFinanceira.ConsiderNullAsZero = False
        Me.mskcdTransferenciaFinanceira.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdTransferenciaFinanceira.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdTransferenciaFinanceira.HelpButton = True
        Me.mskcdTransferenciaFinanceira.KeyPreview = True
        Me.mskcdTransferenciaFinanceira.Location = New System.Drawing.Point(60, 48)
        Me.mskcdTransferenciaFinanceira.Mask = "0000"
        Me.mskcdTransferenciaFinanceira.Name = "mskcdTransferenciaFinanceira"
        Me.mskcdTransferenciaFinanceira.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdTransferenciaFinanceira.Size = New System.Drawing.Size(128, 20)
        Me.mskcdTransferenciaFinanceira.TabIndex = 0
        '
        'trgTransferenciaFinanceiraFR
        '
        Me.trgTransferenciaFinanceiraFR.AutoRedraw = True
        Me.trgTransferenciaFinanceiraFR.Editable = True
        Me.trgTransferenciaFinanceiraFR.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgTransferenciaFinanceiraFR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgTransferenciaFinanceiraFR.InsertEmptyRowOnEnter = True
        Me.trgTransferenciaFinanceiraFR.KeyPreview = True
        trgTransferenciaFinanceiraFR_Column1.Alignment = SUControls.SUGridAlignment.Center
        trgTransferenciaFinanceiraFR_Column1.DataType = SUControls.SUGridColumnDataType.String
        trgTransferenciaFinanceiraFR_Column1.Editable = True
        trgTransferenciaFinanceiraFR_Column1.Header = "Código"
        trgTransferenciaFinanceiraFR_Column1.HeaderAlign = SUControls.SUGridAlignment.Center
        trgTransferenciaFinanceiraFR_Column1.HelpButton = True
        trgTransferenciaFinanceiraFR_Column1.LeaveIfEmpty = True
        trgTransferenciaFinanceiraFR_Column1.Length = 0
        trgTransferenciaFinanceiraFR_Column1.Mask = "#####"
        trgTransferenciaFinanceiraFR_Column1.Scrollbar = SUControls.SUGridScrollBar.None
        trgTransferenciaFinanceiraFR_Column1.VListStyle = CType(0, Byte)
        trgTransferenciaFinanceiraFR_Column1.ZeroIsValid = True
        trgTransferenciaFinanceiraFR_Column2.Alignment = SUControls.SUGridAlignment.Left
        trgTransferenciaFinanceiraFR_Column2.Header = "Descrição"
        trgTransferenciaFinanceiraFR_Column2.HeaderAlign = SUControls.SUGridAlignment.Left
        trgTransferenciaFinanceiraFR_Column2.Mask = "&&&&&"
        trgTransferenciaFinanceiraFR_Column2.Scrollbar = SUControls.SUGridScrollBar.None
        trgTransferenciaFinanceiraFR_Column2.VListStyle = CType(0, Byte)
        trgTransferenciaFinanceiraFR_Column2.Width = 50
        trgTransferenciaFinanceiraFR_Column2.ZeroIsValid = False
        SugridLayout1.Columns.Add(trgTransferenciaFinanceiraFR_Column1)
        SugridLayout1.Columns.Add(trgTransferenciaFinanceiraFR_Column2)
        Me.trgTransferenciaFinanceiraFR.Layouts.Add(SugridLayout1)
        Me.trgTransferenciaFinanceiraFR.LineInsertType = SUControls.SUGridLineInsertType.CurrentRowIndependent
        Me.trgTransferenciaFinanceiraFR.Location = New System.Drawing.Point(10, 254)
        Me.trgTransferenciaFinanceiraFR.Name = "trgTransferenciaFinanceiraFR"
        Me.trgTransferenciaFinanceiraFR.Size = New System.Drawing.Size(826, 232)
        Me.trgTransferenciaFinanceiraFR.TabIndex = 10
        '
        'PanRelatorio
        '
        Me.PanRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.PanRelatorio.BorderStyle = VBLibrary.VB6BorderStyleConstants.vbBSNone
        Me.PanRelatorio.Controls.Add(Me.cmdCancela)
        Me.PanRelatorio.Controls.Add(Me.cmdOK)
        Me.PanRelatorio.Controls.Add(Me.fraRelatorio_001)
        Me.PanRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanRelatorio.ForeColor = System.Drawing.SystemColors.Control
        Me.PanRelatorio.Location = New System.Drawing.Point(616, 40)
        Me.PanRelatorio.Name = "PanRelatorio"
        Me.PanRelatorio.Size = New System.Drawing.Size(225, 95)
        Me.PanRelatorio.TabIndex = 11
        Me.PanRelatorio.Visible = False
        '
        'cmdCancela
        '
        Me.cmdCancela.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancela.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancela.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancela.Location = New System.Drawing.Point(132, 60)
        Me.cmdCancela.Name = "cmdCancela"
        Me.cmdCancela.Size = New System.Drawing.Size(81, 23)
        Me.cmdCancela.TabIndex = 16
        Me.cmdCancela.Text = "Ca&ncela"
        Me.cmdCancela.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(12, 60)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(81, 23)
        Me.cmdOK.TabIndex = 15
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'fraRelatorio_001
        '
        Me.fraRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.fraRelatorio_001.Controls.Add(Me.optOpcaoRelatorio_000)
        Me.fraRelatorio_001.Controls.Add(Me.optOpcaoRelatorio_001)
        Me.fraRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRelatorio_001.Location = New System.Drawing.Point(12, 7)
        Me.fraRelatorio_001.Name = "fraRelatorio_001"
        Me.fraRelatorio_001.Size = New System.Drawing.Size(201, 47)
        Me.fraRelatorio_001.TabIndex = 14
        Me.fraRelatorio_001.TabStop = False
        Me.fraRelatorio_001.Text = "Relatório: "
        '
        'optOpcaoRelatorio_000
        '
        Me.optOpcaoRelatorio_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_000.Checked = True
        Me.optOpcaoRelatorio_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_000.Location = New System.Drawing.Point(20, 20)
        Me.optOpcaoRelatorio_000.Name = "optOpcaoRelatorio_000"
        Me.optOpcaoRelatorio_000.Size = New System.Drawing.Size(83, 18)
        Me.optOpcaoRelatorio_000.TabIndex = 14
        Me.optOpcaoRelatorio_000.TabStop = True
        Me.optOpcaoRelatorio_000.Text = "&Anexo XI"
        Me.optOpcaoRelatorio_000.UseVisualStyleBackColor = False
        '
        'optOpcaoRelatorio_001
        '
        Me.optOpcaoRelatorio_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcaoRelatorio_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcaoRelatorio_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcaoRelatorio_001.Location = New System.Drawing.Point(120, 20)
        Me.optOpcaoRelatorio_001.Name = "optOpcaoRelatorio_001"
        Me.optOpcaoRelatorio_001.Size = New System.Drawing.Size(71, 18)
        Me.optOpcaoRelatorio_001.TabIndex = 13
        Me.optOpcaoRelatorio_001.Text = "&Cadastral"
        Me.optOpcaoRelatorio_001.UseVisualStyleBackColor = False
        '
        'mskcdUnidadeConcessora
        '
        Me.mskcdUnidadeConcessora.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUnidadeConcessora.Caption = "Unidade Orçamentária Concessora:"
        Me.mskcdUnidadeConcessora.ConsiderNullAsZero = False
        Me.mskcdUnidadeConcessora.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdUnidadeConcessora.DescriptionLength = 30
        Me.mskcdUnidadeConcessora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeConcessora.HelpButton = True
        Me.mskcdUnidadeConcessora.KeyPreview = True
        Me.mskcdUnidadeConcessora.Location = New System.Drawing.Point(8, 115)
        Me.mskcdUnidadeConcessora.Mask = "0000"
        Me.mskcdUnidadeConcessora.Name = "mskcdUnidadeConcessora"
        Me.mskcdUnidadeConcessora.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUnidadeConcessora.Size = New System.Drawing.Size(571, 20)
        Me.mskcdUnidadeConcessora.TabIndex = 3
        '
        'mskcdUnidadeRecebedora
        '
        Me.mskcdUnidadeRecebedora.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdUnidadeRecebedora.Caption = "Unidade Orçamentária Recebedora:"
        Me.mskcdUnidadeRecebedora.ConsiderNullAsZero = False
        Me.mskcdUnidadeRecebedora.DataType = SUControls.SUMaskDataType.Texto
        Me.mskcdUnidadeRecebedora.DescriptionLength = 30
        Me.mskcdUnidadeRecebedora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidadeRecebedora.HelpButton = True
        Me.mskcdUnidadeRecebedora.KeyPreview = True
        Me.mskcdUnidadeRecebedora.Location = New System.Drawing.Point(5, 159)
        Me.mskcdUnidadeRecebedora.Mask = "0000"
        Me.mskcdUnidadeRecebedora.Name = "mskcdUnidadeRecebedora"
        Me.mskcdUnidadeRecebedora.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdUnidadeRecebedora.Size = New System.Drawing.Size(575, 20)
        Me.mskcdUnidadeRecebedora.TabIndex = 5
        '
        'frmCadTransferenciaFinanceira
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(846, 491)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.mskcdUGOrigem)
        Me.Controls.Add(Me.txtVlMovimento)
        Me.Controls.Add(Me.txtdsFinalidade)
        Me.Controls.Add(Me.mskcdUGDestino)
        Me.Controls.Add(Me.ocxdtAlteracao)
        Me.Controls.Add(Me.mskdtAlteracao)
        Me.Controls.Add(Me.mskcdTransferenciaFinanceira)
        Me.Controls.Add(Me.trgTransferenciaFinanceiraFR)
        Me.Controls.Add(Me.PanRelatorio)
        Me.Controls.Add(Me.mskcdUnidadeConcessora)
        Me.Controls.Add(Me.mskcdUnidadeRecebedora)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(240, 328)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmCadTransferenciaFinanceira"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Cadastro de Transferências Financeiras"
        CType(Me.mskcdUGOrigem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtVlMovimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsFinalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUGDestino, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtAlteracao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdTransferenciaFinanceira, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trgTransferenciaFinanceiraFR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanRelatorio, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanRelatorio.ResumeLayout(False)
        Me.fraRelatorio_001.ResumeLayout(False)
        CType(Me.mskcdUnidadeConcessora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidadeRecebedora, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
