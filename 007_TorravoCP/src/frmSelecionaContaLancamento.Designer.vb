<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelecionaContaLancamento
    Inherits SUControls.SUForm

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
        Me.components = New System.ComponentModel.Container
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SUGridLayout1 As SUControls.SUGridLayout = New SUControls.SUGridLayout
        Dim SUGridColumn1 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn2 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn3 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn4 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn11 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn12 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Dim SUGridColumn13 As SUControls.SUGridColumn = New SUControls.SUGridColumn
        Me.fraDocumento = New SUControls.SUFrame
        Me.lblCodigoAplicacao_001 = New SUControls.SULabel
        Me.lblCodigoAplicacao_000 = New SUControls.SULabel
        Me.lblFonteRecurso_001 = New SUControls.SULabel
        Me.lblFonteRecurso_000 = New SUControls.SULabel
        Me.lblCategoriaEmpenho_000 = New SUControls.SULabel
        Me.lblCategoriaEmpenho_001 = New SUControls.SULabel
        Me.lblDataMovimento_000 = New SUControls.SULabel
        Me.lblDataMovimento_001 = New SUControls.SULabel
        Me.lblDespesa_003 = New SUControls.SULabel
        Me.lblDespesa_002 = New SUControls.SULabel
        Me.lblDespesa_001 = New SUControls.SULabel
        Me.lblDespesa_000 = New SUControls.SULabel
        Me.lblCredor_002 = New SUControls.SULabel
        Me.lblCredor_000 = New SUControls.SULabel
        Me.lblCredor_001 = New SUControls.SULabel
        Me.lblUnidadeGestora = New SUControls.SULabel
        Me.lblDocumento = New SUControls.SULabel
        Me.lblNumeroDocumento = New SUControls.SULabel
        Me.Label10 = New SUControls.SULabel
        Me.lblSubEmpenho = New SUControls.SULabel
        Me.lblSubEmp = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraDetalhamento = New SUControls.SUFrame
        Me.trgDetalhamento = New SUControls.SUGrid
        Me.fraDefinicao = New SUControls.SUFrame
        Me.mskCLP = New SUControls.SUMask
        Me.fraDocumento.SuspendLayout()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDetalhamento.SuspendLayout()
        CType(Me.trgDetalhamento, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraDefinicao.SuspendLayout()
        CType(Me.mskCLP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraDocumento
        '
        Me.fraDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDocumento.Controls.Add(Me.lblCodigoAplicacao_001)
        Me.fraDocumento.Controls.Add(Me.lblCodigoAplicacao_000)
        Me.fraDocumento.Controls.Add(Me.lblFonteRecurso_001)
        Me.fraDocumento.Controls.Add(Me.lblFonteRecurso_000)
        Me.fraDocumento.Controls.Add(Me.lblCategoriaEmpenho_000)
        Me.fraDocumento.Controls.Add(Me.lblCategoriaEmpenho_001)
        Me.fraDocumento.Controls.Add(Me.lblDataMovimento_000)
        Me.fraDocumento.Controls.Add(Me.lblDataMovimento_001)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_003)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_002)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_001)
        Me.fraDocumento.Controls.Add(Me.lblDespesa_000)
        Me.fraDocumento.Controls.Add(Me.lblCredor_002)
        Me.fraDocumento.Controls.Add(Me.lblCredor_000)
        Me.fraDocumento.Controls.Add(Me.lblCredor_001)
        Me.fraDocumento.Controls.Add(Me.lblUnidadeGestora)
        Me.fraDocumento.Controls.Add(Me.lblDocumento)
        Me.fraDocumento.Controls.Add(Me.lblNumeroDocumento)
        Me.fraDocumento.Controls.Add(Me.Label10)
        Me.fraDocumento.Controls.Add(Me.lblSubEmpenho)
        Me.fraDocumento.Controls.Add(Me.lblSubEmp)
        Me.fraDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDocumento.Location = New System.Drawing.Point(3, 83)
        Me.fraDocumento.Name = "fraDocumento"
        Me.fraDocumento.Size = New System.Drawing.Size(910, 101)
        Me.fraDocumento.TabIndex = 5
        Me.fraDocumento.TabStop = False
        Me.fraDocumento.Text = "Dados do Lançamento"
        '
        'lblCodigoAplicacao_001
        '
        Me.lblCodigoAplicacao_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCodigoAplicacao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoAplicacao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoAplicacao_001.Location = New System.Drawing.Point(605, 79)
        Me.lblCodigoAplicacao_001.Name = "lblCodigoAplicacao_001"
        Me.lblCodigoAplicacao_001.Size = New System.Drawing.Size(297, 14)
        Me.lblCodigoAplicacao_001.TabIndex = 26
        '
        'lblCodigoAplicacao_000
        '
        Me.lblCodigoAplicacao_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodigoAplicacao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoAplicacao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodigoAplicacao_000.Location = New System.Drawing.Point(471, 79)
        Me.lblCodigoAplicacao_000.Name = "lblCodigoAplicacao_000"
        Me.lblCodigoAplicacao_000.Size = New System.Drawing.Size(128, 14)
        Me.lblCodigoAplicacao_000.TabIndex = 25
        Me.lblCodigoAplicacao_000.Text = "Código de Aplicação:"
        Me.lblCodigoAplicacao_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFonteRecurso_001
        '
        Me.lblFonteRecurso_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblFonteRecurso_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso_001.Location = New System.Drawing.Point(109, 79)
        Me.lblFonteRecurso_001.Name = "lblFonteRecurso_001"
        Me.lblFonteRecurso_001.Size = New System.Drawing.Size(342, 14)
        Me.lblFonteRecurso_001.TabIndex = 24
        '
        'lblFonteRecurso_000
        '
        Me.lblFonteRecurso_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblFonteRecurso_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFonteRecurso_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFonteRecurso_000.Location = New System.Drawing.Point(6, 79)
        Me.lblFonteRecurso_000.Name = "lblFonteRecurso_000"
        Me.lblFonteRecurso_000.Size = New System.Drawing.Size(98, 14)
        Me.lblFonteRecurso_000.TabIndex = 23
        Me.lblFonteRecurso_000.Text = "Fonte de Recurso:"
        Me.lblFonteRecurso_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCategoriaEmpenho_000
        '
        Me.lblCategoriaEmpenho_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCategoriaEmpenho_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoriaEmpenho_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoriaEmpenho_000.Location = New System.Drawing.Point(462, 31)
        Me.lblCategoriaEmpenho_000.Name = "lblCategoriaEmpenho_000"
        Me.lblCategoriaEmpenho_000.Size = New System.Drawing.Size(137, 14)
        Me.lblCategoriaEmpenho_000.TabIndex = 22
        Me.lblCategoriaEmpenho_000.Text = "Categoria do Empenho:"
        Me.lblCategoriaEmpenho_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCategoriaEmpenho_001
        '
        Me.lblCategoriaEmpenho_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCategoriaEmpenho_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCategoriaEmpenho_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCategoriaEmpenho_001.Location = New System.Drawing.Point(605, 31)
        Me.lblCategoriaEmpenho_001.Name = "lblCategoriaEmpenho_001"
        Me.lblCategoriaEmpenho_001.Size = New System.Drawing.Size(297, 14)
        Me.lblCategoriaEmpenho_001.TabIndex = 21
        '
        'lblDataMovimento_000
        '
        Me.lblDataMovimento_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataMovimento_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataMovimento_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataMovimento_000.Location = New System.Drawing.Point(463, 16)
        Me.lblDataMovimento_000.Name = "lblDataMovimento_000"
        Me.lblDataMovimento_000.Size = New System.Drawing.Size(137, 14)
        Me.lblDataMovimento_000.TabIndex = 20
        Me.lblDataMovimento_000.Text = "Data de Movimento:"
        Me.lblDataMovimento_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDataMovimento_001
        '
        Me.lblDataMovimento_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDataMovimento_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataMovimento_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataMovimento_001.Location = New System.Drawing.Point(605, 16)
        Me.lblDataMovimento_001.Name = "lblDataMovimento_001"
        Me.lblDataMovimento_001.Size = New System.Drawing.Size(297, 14)
        Me.lblDataMovimento_001.TabIndex = 19
        '
        'lblDespesa_003
        '
        Me.lblDespesa_003.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDespesa_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_003.Location = New System.Drawing.Point(605, 47)
        Me.lblDespesa_003.Name = "lblDespesa_003"
        Me.lblDespesa_003.Size = New System.Drawing.Size(297, 14)
        Me.lblDespesa_003.TabIndex = 18
        '
        'lblDespesa_002
        '
        Me.lblDespesa_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_002.Location = New System.Drawing.Point(478, 47)
        Me.lblDespesa_002.Name = "lblDespesa_002"
        Me.lblDespesa_002.Size = New System.Drawing.Size(121, 14)
        Me.lblDespesa_002.TabIndex = 17
        Me.lblDespesa_002.Text = "Programa de Trabalho:"
        Me.lblDespesa_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDespesa_001
        '
        Me.lblDespesa_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblDespesa_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_001.Location = New System.Drawing.Point(109, 47)
        Me.lblDespesa_001.Name = "lblDespesa_001"
        Me.lblDespesa_001.Size = New System.Drawing.Size(342, 13)
        Me.lblDespesa_001.TabIndex = 16
        '
        'lblDespesa_000
        '
        Me.lblDespesa_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblDespesa_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDespesa_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDespesa_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDespesa_000.Location = New System.Drawing.Point(31, 47)
        Me.lblDespesa_000.Name = "lblDespesa_000"
        Me.lblDespesa_000.Size = New System.Drawing.Size(72, 13)
        Me.lblDespesa_000.TabIndex = 15
        Me.lblDespesa_000.Text = "Despesa:"
        Me.lblDespesa_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCredor_002
        '
        Me.lblCredor_002.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCredor_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor_002.Location = New System.Drawing.Point(154, 63)
        Me.lblCredor_002.Name = "lblCredor_002"
        Me.lblCredor_002.Size = New System.Drawing.Size(297, 13)
        Me.lblCredor_002.TabIndex = 14
        '
        'lblCredor_000
        '
        Me.lblCredor_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblCredor_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblCredor_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor_000.Location = New System.Drawing.Point(56, 63)
        Me.lblCredor_000.Name = "lblCredor_000"
        Me.lblCredor_000.Size = New System.Drawing.Size(47, 13)
        Me.lblCredor_000.TabIndex = 13
        Me.lblCredor_000.Text = "Credor:"
        Me.lblCredor_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCredor_001
        '
        Me.lblCredor_001.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblCredor_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCredor_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCredor_001.Location = New System.Drawing.Point(109, 63)
        Me.lblCredor_001.Name = "lblCredor_001"
        Me.lblCredor_001.Size = New System.Drawing.Size(39, 13)
        Me.lblCredor_001.TabIndex = 12
        Me.lblCredor_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblUnidadeGestora
        '
        Me.lblUnidadeGestora.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblUnidadeGestora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnidadeGestora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUnidadeGestora.Location = New System.Drawing.Point(109, 16)
        Me.lblUnidadeGestora.Name = "lblUnidadeGestora"
        Me.lblUnidadeGestora.Size = New System.Drawing.Size(276, 13)
        Me.lblUnidadeGestora.TabIndex = 11
        '
        'lblDocumento
        '
        Me.lblDocumento.BackColor = System.Drawing.SystemColors.Control
        Me.lblDocumento.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDocumento.Location = New System.Drawing.Point(31, 31)
        Me.lblDocumento.Name = "lblDocumento"
        Me.lblDocumento.Size = New System.Drawing.Size(72, 13)
        Me.lblDocumento.TabIndex = 10
        Me.lblDocumento.Text = "Documento:"
        Me.lblDocumento.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNumeroDocumento
        '
        Me.lblNumeroDocumento.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblNumeroDocumento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumeroDocumento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumeroDocumento.Location = New System.Drawing.Point(109, 31)
        Me.lblNumeroDocumento.Name = "lblNumeroDocumento"
        Me.lblNumeroDocumento.Size = New System.Drawing.Size(105, 13)
        Me.lblNumeroDocumento.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(6, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(97, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Unidade Gestora:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSubEmpenho
        '
        Me.lblSubEmpenho.BackColor = System.Drawing.SystemColors.Highlight
        Me.lblSubEmpenho.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubEmpenho.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubEmpenho.Location = New System.Drawing.Point(345, 31)
        Me.lblSubEmpenho.Name = "lblSubEmpenho"
        Me.lblSubEmpenho.Size = New System.Drawing.Size(40, 13)
        Me.lblSubEmpenho.TabIndex = 7
        Me.lblSubEmpenho.Visible = False
        '
        'lblSubEmp
        '
        Me.lblSubEmp.BackColor = System.Drawing.SystemColors.Control
        Me.lblSubEmp.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblSubEmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubEmp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSubEmp.Location = New System.Drawing.Point(264, 31)
        Me.lblSubEmp.Name = "lblSubEmp"
        Me.lblSubEmp.Size = New System.Drawing.Size(75, 13)
        Me.lblSubEmp.TabIndex = 6
        Me.lblSubEmp.Text = "Subempenho:"
        Me.lblSubEmp.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSubEmp.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.Default = True
        SUButtonBarButton1.Text = "Grava"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(917, 39)
        Me.sbbButtonBar.TabIndex = 1
        '
        'fraDetalhamento
        '
        Me.fraDetalhamento.BackColor = System.Drawing.SystemColors.Control
        Me.fraDetalhamento.Controls.Add(Me.trgDetalhamento)
        Me.fraDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDetalhamento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDetalhamento.Location = New System.Drawing.Point(3, 185)
        Me.fraDetalhamento.Name = "fraDetalhamento"
        Me.fraDetalhamento.Size = New System.Drawing.Size(910, 236)
        Me.fraDetalhamento.TabIndex = 0
        Me.fraDetalhamento.TabStop = False
        Me.fraDetalhamento.Text = "Lançamentos Contábeis a serem executados"
        '
        'trgDetalhamento
        '
        Me.trgDetalhamento.AutoRedraw = True
        Me.trgDetalhamento.Editable = True
        Me.trgDetalhamento.FillStyle = VBLibrary.VBRUN.FillStyleConstants.vbFSSolid
        Me.trgDetalhamento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trgDetalhamento.InsertEmptyRowOnEnter = True
        Me.trgDetalhamento.KeyPreview = True
        SUGridColumn1.Editable = True
        SUGridColumn1.Header = "Débito"
        SUGridColumn1.Mask = "&&&&&"
        SUGridColumn1.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn1.VListStyle = CType(0, Short)
        SUGridColumn1.Width = 8
        SUGridColumn1.ZeroIsValid = False
        SUGridColumn2.Editable = True
        SUGridColumn2.Header = "Nível"
        SUGridColumn2.Mask = "&&&&&"
        SUGridColumn2.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn2.VListStyle = CType(0, Short)
        SUGridColumn2.ZeroIsValid = False
        SUGridColumn3.Editable = True
        SUGridColumn3.Header = "Descrição"
        SUGridColumn3.Mask = "&&&&&"
        SUGridColumn3.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn3.VListStyle = CType(0, Short)
        SUGridColumn3.ZeroIsValid = False
        SUGridColumn4.Editable = True
        SUGridColumn4.Header = "Crédito"
        SUGridColumn4.Mask = "&&&&&"
        SUGridColumn4.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn4.VListStyle = CType(0, Short)
        SUGridColumn4.ZeroIsValid = False
        SUGridColumn11.Editable = True
        SUGridColumn11.Header = "Nível"
        SUGridColumn11.Mask = "&&&&&"
        SUGridColumn11.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn11.VListStyle = CType(0, Short)
        SUGridColumn11.ZeroIsValid = False
        SUGridColumn12.Editable = True
        SUGridColumn12.Header = "Descrição"
        SUGridColumn12.Mask = "&&&&&"
        SUGridColumn12.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn12.VListStyle = CType(0, Short)
        SUGridColumn12.ZeroIsValid = False
        SUGridColumn13.Editable = True
        SUGridColumn13.Header = "LCP"
        SUGridColumn13.Mask = "&&&&&"
        SUGridColumn13.Scrollbar = SUControls.SUGridScrollBar.sbNone
        SUGridColumn13.VListStyle = CType(0, Short)
        SUGridColumn13.ZeroIsValid = False
        SUGridLayout1.Columns.Add(SUGridColumn1)
        SUGridLayout1.Columns.Add(SUGridColumn2)
        SUGridLayout1.Columns.Add(SUGridColumn3)
        SUGridLayout1.Columns.Add(SUGridColumn4)
        SUGridLayout1.Columns.Add(SUGridColumn11)
        SUGridLayout1.Columns.Add(SUGridColumn12)
        SUGridLayout1.Columns.Add(SUGridColumn13)
        Me.trgDetalhamento.Layouts.Add(SUGridLayout1)
        Me.trgDetalhamento.LineInsertType = SUControls.SUGridLineInsertType.sugAfter
        Me.trgDetalhamento.Location = New System.Drawing.Point(9, 15)
        Me.trgDetalhamento.Name = "trgDetalhamento"
        Me.trgDetalhamento.RemoveEmptyRowOnExit = True
        Me.trgDetalhamento.Size = New System.Drawing.Size(895, 214)
        Me.trgDetalhamento.TabIndex = 0
        '
        'fraDefinicao
        '
        Me.fraDefinicao.BackColor = System.Drawing.SystemColors.Control
        Me.fraDefinicao.Controls.Add(Me.mskCLP)
        Me.fraDefinicao.Enabled = False
        Me.fraDefinicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDefinicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDefinicao.Location = New System.Drawing.Point(3, 40)
        Me.fraDefinicao.Name = "fraDefinicao"
        Me.fraDefinicao.Size = New System.Drawing.Size(910, 43)
        Me.fraDefinicao.TabIndex = 3
        Me.fraDefinicao.TabStop = False
        Me.fraDefinicao.Text = "CLP"
        '
        'mskCLP
        '
        Me.mskCLP.Alignment = SUControls.SUMaskAlignment.sumaLeft
        Me.mskCLP.Caption = "Código:"
        Me.mskCLP.ConsiderNullAsZero = False
        Me.mskCLP.DataType = SUControls.SUMaskDataType.sumdCodigo
        Me.mskCLP.DescriptionLength = 38
        Me.mskCLP.Enabled = False
        Me.mskCLP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCLP.KeyPreview = True
        Me.mskCLP.Location = New System.Drawing.Point(10, 16)
        Me.mskCLP.Mask = "######"
        Me.mskCLP.Name = "mskCLP"
        Me.mskCLP.Scrollbars = SUControls.SUMaskScrollbars.suBoth
        Me.mskCLP.Size = New System.Drawing.Size(520, 20)
        Me.mskCLP.TabIndex = 4
        '
        'frmSelecionaContaLancamento
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(917, 424)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraDocumento)
        Me.Controls.Add(Me.fraDetalhamento)
        Me.Controls.Add(Me.fraDefinicao)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(55, 214)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmSelecionaContaLancamento"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Conjunto de Lançamentos Padronizados"
        Me.fraDocumento.ResumeLayout(False)
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDetalhamento.ResumeLayout(False)
        CType(Me.trgDetalhamento, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraDefinicao.ResumeLayout(False)
        CType(Me.mskCLP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public lblCodigoAplicacao As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblFonteRecurso As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblCategoriaEmpenho As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblDataMovimento As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblDespesa As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public lblCredor As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
    Public WithEvents fraDocumento As SUControls.SUFrame
    Public WithEvents lblCodigoAplicacao_001 As SUControls.SULabel
    Public WithEvents lblCodigoAplicacao_000 As SUControls.SULabel
    Public WithEvents lblFonteRecurso_001 As SUControls.SULabel
    Public WithEvents lblFonteRecurso_000 As SUControls.SULabel
    Public WithEvents lblCategoriaEmpenho_000 As SUControls.SULabel
    Public WithEvents lblCategoriaEmpenho_001 As SUControls.SULabel
    Public WithEvents lblDataMovimento_000 As SUControls.SULabel
    Public WithEvents lblDataMovimento_001 As SUControls.SULabel
    Public WithEvents lblDespesa_003 As SUControls.SULabel
    Public WithEvents lblDespesa_002 As SUControls.SULabel
    Public WithEvents lblDespesa_001 As SUControls.SULabel
    Public WithEvents lblDespesa_000 As SUControls.SULabel
    Public WithEvents lblCredor_002 As SUControls.SULabel
    Public WithEvents lblCredor_000 As SUControls.SULabel
    Public WithEvents lblCredor_001 As SUControls.SULabel
    Public WithEvents lblUnidadeGestora As SUControls.SULabel
    Public WithEvents lblDocumento As SUControls.SULabel
    Public WithEvents lblNumeroDocumento As SUControls.SULabel
    Public WithEvents Label10 As SUControls.SULabel
    Public WithEvents lblSubEmpenho As SUControls.SULabel
    Public WithEvents lblSubEmp As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraDetalhamento As SUControls.SUFrame
    Public WithEvents trgDetalhamento As SUControls.SUGrid
    Public WithEvents fraDefinicao As SUControls.SUFrame
    Public WithEvents mskCLP As SUControls.SUMask
End Class
