Partial Class frmRelSIOPS
Inherits SUControls.SUForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout()
        Dim SuGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelSIOPS))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.fraParametros = New SUControls.SUFrameNoBorder()
        Me.Frame3 = New SUControls.SUFrame()
        Me.mskDtMesInicial = New SUControls.SUMask()
        Me.SpndtMesFinal = New VBLibrary.VB6UpDown()
        Me.mskDtMesFinal = New SUControls.SUMask()
        Me.Label1 = New SUControls.SULabel()
        Me.Label26 = New SUControls.SULabel()
        Me.Frame2 = New SUControls.SUFrame()
        Me.optReceitasDespesasMunicipais_004 = New SUControls.SUOptionButton()
        Me.optReceitasDespesasMunicipais_003 = New SUControls.SUOptionButton()
        Me.optReceitasDespesasMunicipais_002 = New SUControls.SUOptionButton()
        Me.optReceitasDespesasMunicipais_001 = New SUControls.SUOptionButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.optReceitasDespesasMunicipais_000 = New SUControls.SUOptionButton()
        Me.trgSelecao = New SUControls.SUGrid()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraParametros.SuspendLayout()
        Me.Frame3.SuspendLayout()
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraParametros
        '
        Me.fraParametros.BackColor = System.Drawing.SystemColors.Control
        Me.fraParametros.Controls.Add(Me.Frame3)
        Me.fraParametros.Controls.Add(Me.Frame2)
        Me.fraParametros.Controls.Add(Me.Frame1)
        Me.fraParametros.Controls.Add(Me.trgSelecao)
        Me.fraParametros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraParametros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraParametros.Location = New System.Drawing.Point(8, 36)
        Me.fraParametros.Name = "fraParametros"
        Me.fraParametros.Size = New System.Drawing.Size(697, 285)
        Me.fraParametros.TabIndex = 2
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.mskDtMesInicial)
        Me.Frame3.Controls.Add(Me.SpndtMesFinal)
        Me.Frame3.Controls.Add(Me.mskDtMesFinal)
        Me.Frame3.Controls.Add(Me.Label1)
        Me.Frame3.Controls.Add(Me.Label26)
        Me.Frame3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(0, 7)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Size = New System.Drawing.Size(697, 49)
        Me.Frame3.TabIndex = 0
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "Período (Mês)"
        '
        'mskDtMesInicial
        '
        Me.mskDtMesInicial.ConsiderNullAsZero = False
        Me.mskDtMesInicial.DataType = SUControls.SUMaskDataType.SuLong
        Me.mskDtMesInicial.Enabled = False
        Me.mskDtMesInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesInicial.KeyPreview = True
        Me.mskDtMesInicial.Location = New System.Drawing.Point(46, 19)
        Me.mskDtMesInicial.Mask = "##"
        Me.mskDtMesInicial.Name = "mskDtMesInicial"
        Me.mskDtMesInicial.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskDtMesInicial.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesInicial.TabIndex = 0
        '
        'SpndtMesFinal
        '
        Me.SpndtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SpndtMesFinal.Location = New System.Drawing.Point(186, 20)
        Me.SpndtMesFinal.Name = "SpndtMesFinal"
        Me.SpndtMesFinal.Size = New System.Drawing.Size(17, 19)
        Me.SpndtMesFinal.TabIndex = 13
        Me.SpndtMesFinal.TabStop = False
        '
        'mskDtMesFinal
        '
        Me.mskDtMesFinal.ConsiderNullAsZero = False
        Me.mskDtMesFinal.DataType = SUControls.SUMaskDataType.SuLong
        Me.mskDtMesFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtMesFinal.KeyPreview = True
        Me.mskDtMesFinal.Location = New System.Drawing.Point(164, 19)
        Me.mskDtMesFinal.Mask = "##"
        Me.mskDtMesFinal.Name = "mskDtMesFinal"
        Me.mskDtMesFinal.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskDtMesFinal.Size = New System.Drawing.Size(21, 20)
        Me.mskDtMesFinal.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Enabled = False
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Inicial:"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(126, 23)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(39, 13)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = " Final:"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.optReceitasDespesasMunicipais_004)
        Me.Frame2.Controls.Add(Me.optReceitasDespesasMunicipais_003)
        Me.Frame2.Controls.Add(Me.optReceitasDespesasMunicipais_002)
        Me.Frame2.Controls.Add(Me.optReceitasDespesasMunicipais_001)
        Me.Frame2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(376, 62)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Size = New System.Drawing.Size(321, 98)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "Despesas Municipais"
        '
        'optReceitasDespesasMunicipais_004
        '
        Me.optReceitasDespesasMunicipais_004.BackColor = System.Drawing.SystemColors.Control
        Me.optReceitasDespesasMunicipais_004.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReceitasDespesasMunicipais_004.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReceitasDespesasMunicipais_004.Location = New System.Drawing.Point(8, 72)
        Me.optReceitasDespesasMunicipais_004.Name = "optReceitasDespesasMunicipais_004"
        Me.optReceitasDespesasMunicipais_004.Size = New System.Drawing.Size(187, 18)
        Me.optReceitasDespesasMunicipais_004.TabIndex = 8
        Me.optReceitasDespesasMunicipais_004.TabStop = True
        Me.optReceitasDespesasMunicipais_004.Text = "Resumo"
        Me.optReceitasDespesasMunicipais_004.UseVisualStyleBackColor = False
        '
        'optReceitasDespesasMunicipais_003
        '
        Me.optReceitasDespesasMunicipais_003.BackColor = System.Drawing.SystemColors.Control
        Me.optReceitasDespesasMunicipais_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReceitasDespesasMunicipais_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReceitasDespesasMunicipais_003.Location = New System.Drawing.Point(8, 55)
        Me.optReceitasDespesasMunicipais_003.Name = "optReceitasDespesasMunicipais_003"
        Me.optReceitasDespesasMunicipais_003.Size = New System.Drawing.Size(251, 18)
        Me.optReceitasDespesasMunicipais_003.TabIndex = 7
        Me.optReceitasDespesasMunicipais_003.TabStop = True
        Me.optReceitasDespesasMunicipais_003.Text = "Saneamento por Natureza de Despesa"
        Me.optReceitasDespesasMunicipais_003.UseVisualStyleBackColor = False
        '
        'optReceitasDespesasMunicipais_002
        '
        Me.optReceitasDespesasMunicipais_002.BackColor = System.Drawing.SystemColors.Control
        Me.optReceitasDespesasMunicipais_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReceitasDespesasMunicipais_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReceitasDespesasMunicipais_002.Location = New System.Drawing.Point(8, 37)
        Me.optReceitasDespesasMunicipais_002.Name = "optReceitasDespesasMunicipais_002"
        Me.optReceitasDespesasMunicipais_002.Size = New System.Drawing.Size(187, 18)
        Me.optReceitasDespesasMunicipais_002.TabIndex = 6
        Me.optReceitasDespesasMunicipais_002.TabStop = True
        Me.optReceitasDespesasMunicipais_002.Text = "Saúde por Natureza de Despesa"
        Me.optReceitasDespesasMunicipais_002.UseVisualStyleBackColor = False
        '
        'optReceitasDespesasMunicipais_001
        '
        Me.optReceitasDespesasMunicipais_001.BackColor = System.Drawing.SystemColors.Control
        Me.optReceitasDespesasMunicipais_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReceitasDespesasMunicipais_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReceitasDespesasMunicipais_001.Location = New System.Drawing.Point(8, 20)
        Me.optReceitasDespesasMunicipais_001.Name = "optReceitasDespesasMunicipais_001"
        Me.optReceitasDespesasMunicipais_001.Size = New System.Drawing.Size(187, 18)
        Me.optReceitasDespesasMunicipais_001.TabIndex = 5
        Me.optReceitasDespesasMunicipais_001.TabStop = True
        Me.optReceitasDespesasMunicipais_001.Text = "Saúde por Subfunção"
        Me.optReceitasDespesasMunicipais_001.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.optReceitasDespesasMunicipais_000)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(0, 62)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(369, 98)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Receitas Municipais"
        '
        'optReceitasDespesasMunicipais_000
        '
        Me.optReceitasDespesasMunicipais_000.BackColor = System.Drawing.SystemColors.Control
        Me.optReceitasDespesasMunicipais_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optReceitasDespesasMunicipais_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optReceitasDespesasMunicipais_000.Location = New System.Drawing.Point(8, 20)
        Me.optReceitasDespesasMunicipais_000.Name = "optReceitasDespesasMunicipais_000"
        Me.optReceitasDespesasMunicipais_000.Size = New System.Drawing.Size(355, 35)
        Me.optReceitasDespesasMunicipais_000.TabIndex = 3
        Me.optReceitasDespesasMunicipais_000.TabStop = True
        Me.optReceitasDespesasMunicipais_000.Text = "SIOPS - (Sistema de Informações sobre Orçamento Público em Saúde)"
        Me.optReceitasDespesasMunicipais_000.UseVisualStyleBackColor = False
        '
        'trgSelecao
        '
        Me.trgSelecao.AutoRedraw = True
        Me.trgSelecao.Editable = True
        Me.trgSelecao.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgSelecao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgSelecao.Header = "Filtros"
        Me.trgSelecao.HorzScrollBar = SUControls.SUGridScrollBar.suDisabled
        Me.trgSelecao.InsertEmptyRowOnEnter = True
        Me.trgSelecao.KeyPreview = True
        SuGridColumn1.Editable = True
        SuGridColumn1.Header = "Campos"
        SuGridColumn1.LeaveIfEmpty = True
        SuGridColumn1.LeaveIfZero = True
        SuGridColumn1.Length = 0
        SuGridColumn1.Scrollbar = SUControls.SUGridScrollBar.suDisabled
        SuGridColumn1.Sign = True
        SuGridColumn1.ValidateWithClick = True
        SuGridColumn1.VListStyle = 0
        SuGridColumn1.Width = 25
        SuGridColumn1.ZeroIsValid = False
        SuGridColumn2.Alignment = SUControls.SUGridAlignment.suGridLeft
        SuGridColumn2.DataType = SUControls.SUGridColumnDataType.suLong
        SuGridColumn2.Editable = True
        SuGridColumn2.Header = "Conteúdos "
        SuGridColumn2.HelpButton = True
        SuGridColumn2.LeaveIfEmpty = True
        SuGridColumn2.LeaveIfZero = True
        SuGridColumn2.Length = 0
        SuGridColumn2.Mask = "00000000000000000"
        SuGridColumn2.Scrollbar = SUControls.SUGridScrollBar.suDisabled
        SuGridColumn2.VListStyle = 0
        SuGridColumn2.Width = 30
        SuGridColumn2.ZeroIsValid = True
        SuGridColumn3.Alignment = SUControls.SUGridAlignment.suGridLeft
        SuGridColumn3.Header = "Descrição "
        SuGridColumn3.Length = 0
        SuGridColumn3.Scrollbar = SUControls.SUGridScrollBar.suDisabled
        SuGridColumn3.Sign = True
        SuGridColumn3.VListStyle = 0
        SuGridColumn3.Width = 40
        SuGridColumn3.ZeroIsValid = False
        SuGridLayout1.Columns.Add(SuGridColumn1)
        SuGridLayout1.Columns.Add(SuGridColumn2)
        SuGridLayout1.Columns.Add(SuGridColumn3)
        SuGridLayout1.NumberFormat = SUControls.SUGridNumberFormat.suGridUS
        Me.trgSelecao.Layouts.Add(SuGridLayout1)
        Me.trgSelecao.LineInsertType = SUControls.SUGridLineInsertType.suAtEnd
        Me.trgSelecao.Location = New System.Drawing.Point(0, 167)
        Me.trgSelecao.Name = "trgSelecao"
        Me.trgSelecao.Size = New System.Drawing.Size(695, 111)
        Me.trgSelecao.TabIndex = 10
        Me.trgSelecao.UserLayout = False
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(710, 39)
        Me.sbbButtonBar.TabIndex = 11
        '
        'frmRelSIOPS
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(710, 323)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraParametros)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(369, 245)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelSIOPS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SIOPS - Sistema de Informações sobre Orçamentos Públicos em Saúde"
        Me.fraParametros.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        CType(Me.mskDtMesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpndtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtMesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.trgSelecao, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraParametros As SUControls.SUFrameNoBorder
    Public WithEvents Frame3 As SUControls.SUFrame
    Public WithEvents mskDtMesInicial As SUControls.SUMask
    Public WithEvents SpndtMesFinal As VBLibrary.VB6UpDown
    Public WithEvents mskDtMesFinal As SUControls.SUMask
    Public WithEvents Label1 As SUControls.SULabel
    Public WithEvents Label26 As SUControls.SULabel
    Public WithEvents Frame2 As SUControls.SUFrame
    Public WithEvents optReceitasDespesasMunicipais_004 As SUControls.SUOptionButton
    Public WithEvents optReceitasDespesasMunicipais_003 As SUControls.SUOptionButton
    Public WithEvents optReceitasDespesasMunicipais_002 As SUControls.SUOptionButton
    Public WithEvents optReceitasDespesasMunicipais_001 As SUControls.SUOptionButton
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents optReceitasDespesasMunicipais_000 As SUControls.SUOptionButton
    Public WithEvents trgSelecao As SUControls.SUGrid
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
