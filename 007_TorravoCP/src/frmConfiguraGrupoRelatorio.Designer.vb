Partial Class frmConfiguraGrupoRelatorio
    Inherits SUControls.SUForm

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim sbbButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim sbbButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkSaidaCriptografada = New SUControls.SUCheckBox
        Me.fraSaidaCriptografada = New SUControls.SUFrame
        Me.optSaidaCriptografada_001 = New SUControls.SUOptionButton
        Me.optSaidaCriptografada_000 = New SUControls.SUOptionButton
        Me.chkImpressaoMargens = New SUControls.SUCheckBox
        Me.fraImpressaoMargens = New SUControls.SUFrame
        Me.msknrMargemSuperior = New SUControls.SUMask
        Me.msknrMargemEsquerda = New SUControls.SUMask
        Me.lblMargem_000 = New SUControls.SULabel
        Me.lblMargem_001 = New SUControls.SULabel
        Me.lblMargem_002 = New SUControls.SULabel
        Me.lblMargem_003 = New SUControls.SULabel
        Me.chkSaidaPadrao = New SUControls.SUCheckBox
        Me.chkComentarioFinal = New SUControls.SUCheckBox
        Me.chkImpressaoRodape = New SUControls.SUCheckBox
        Me.chkFonteRelatorio = New SUControls.SUCheckBox
        Me.cmdTodos = New SUControls.SUCommandButton
        Me.lstGrupoRelatorio = New SUControls.SUListBox
        Me.ConfPrn = New SUControls.SUCommonDialog
        Me.List1 = New SUControls.SUListBox
        Me.fraSaidaPadrao = New SUControls.SUFrame
        Me.mskNrLinhasPagina = New SUControls.SUMask
        Me.optSaidaPadrao_000 = New SUControls.SUOptionButton
        Me.optSaidaPadrao_001 = New SUControls.SUOptionButton
        Me.Label5 = New SUControls.SULabel
        Me.fraComentarioFinal = New SUControls.SUFrame
        Me.txtdsComentario1 = New SUControls.SUMask
        Me.txtdsComentario2 = New SUControls.SUMask
        Me.txtdsComentario3 = New SUControls.SUMask
        Me.msknrSaltoLinhas = New SUControls.SUMask
        Me.Label6 = New SUControls.SULabel
        Me.Label3 = New SUControls.SULabel
        Me.fraImpressaoRodape = New SUControls.SUFrame
        Me.optRodape_000 = New SUControls.SUOptionButton
        Me.optRodape_001 = New SUControls.SUOptionButton
        Me.fraFonteRelatorio = New SUControls.SUFrame
        Me.txtdsFonte = New SUControls.SUMask
        Me.MskTamFonDados = New SUControls.SUMask
        Me.Label4 = New SUControls.SULabel
        Me.Label1 = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.Label2 = New SUControls.SULabel
        Me.fraSaidaCriptografada.SuspendLayout()
        Me.fraImpressaoMargens.SuspendLayout()
        CType(Me.msknrMargemSuperior, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrMargemEsquerda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSaidaPadrao.SuspendLayout()
        CType(Me.mskNrLinhasPagina, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraComentarioFinal.SuspendLayout()
        CType(Me.txtdsComentario1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComentario2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtdsComentario3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.msknrSaltoLinhas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraImpressaoRodape.SuspendLayout()
        Me.fraFonteRelatorio.SuspendLayout()
        CType(Me.txtdsFonte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskTamFonDados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkSaidaCriptografada
        '
        Me.chkSaidaCriptografada.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaidaCriptografada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaidaCriptografada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaidaCriptografada.Location = New System.Drawing.Point(396, 96)
        Me.chkSaidaCriptografada.Name = "chkSaidaCriptografada"
        Me.chkSaidaCriptografada.Size = New System.Drawing.Size(207, 18)
        Me.chkSaidaCriptografada.TabIndex = 8
        Me.chkSaidaCriptografada.Text = "Altera Relatório Criptografa&do"
        Me.chkSaidaCriptografada.UseVisualStyleBackColor = False
        '
        'fraSaidaCriptografada
        '
        Me.fraSaidaCriptografada.BackColor = System.Drawing.SystemColors.Control
        Me.fraSaidaCriptografada.Controls.Add(Me.optSaidaCriptografada_001)
        Me.fraSaidaCriptografada.Controls.Add(Me.optSaidaCriptografada_000)
        Me.fraSaidaCriptografada.Enabled = False
        Me.fraSaidaCriptografada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSaidaCriptografada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSaidaCriptografada.Location = New System.Drawing.Point(388, 96)
        Me.fraSaidaCriptografada.Name = "fraSaidaCriptografada"
        Me.fraSaidaCriptografada.Size = New System.Drawing.Size(233, 41)
        Me.fraSaidaCriptografada.TabIndex = 9
        Me.fraSaidaCriptografada.TabStop = False
        Me.fraSaidaCriptografada.Text = "          "
        '
        'optSaidaCriptografada_001
        '
        Me.optSaidaCriptografada_001.BackColor = System.Drawing.SystemColors.Control
        Me.optSaidaCriptografada_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSaidaCriptografada_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSaidaCriptografada_001.Location = New System.Drawing.Point(144, 16)
        Me.optSaidaCriptografada_001.Name = "optSaidaCriptografada_001"
        Me.optSaidaCriptografada_001.Size = New System.Drawing.Size(79, 18)
        Me.optSaidaCriptografada_001.TabIndex = 10
        Me.optSaidaCriptografada_001.TabStop = True
        Me.optSaidaCriptografada_001.Text = "&Sim"
        Me.optSaidaCriptografada_001.UseVisualStyleBackColor = False
        '
        'optSaidaCriptografada_000
        '
        Me.optSaidaCriptografada_000.BackColor = System.Drawing.SystemColors.Control
        Me.optSaidaCriptografada_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSaidaCriptografada_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSaidaCriptografada_000.Location = New System.Drawing.Point(28, 16)
        Me.optSaidaCriptografada_000.Name = "optSaidaCriptografada_000"
        Me.optSaidaCriptografada_000.Size = New System.Drawing.Size(99, 18)
        Me.optSaidaCriptografada_000.TabIndex = 9
        Me.optSaidaCriptografada_000.TabStop = True
        Me.optSaidaCriptografada_000.Text = "Nã&o"
        Me.optSaidaCriptografada_000.UseVisualStyleBackColor = False
        '
        'chkImpressaoMargens
        '
        Me.chkImpressaoMargens.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpressaoMargens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpressaoMargens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpressaoMargens.Location = New System.Drawing.Point(396, 144)
        Me.chkImpressaoMargens.Name = "chkImpressaoMargens"
        Me.chkImpressaoMargens.Size = New System.Drawing.Size(195, 18)
        Me.chkImpressaoMargens.TabIndex = 15
        Me.chkImpressaoMargens.Text = "Altera Impressão de &Margens"
        Me.chkImpressaoMargens.UseVisualStyleBackColor = False
        '
        'fraImpressaoMargens
        '
        Me.fraImpressaoMargens.BackColor = System.Drawing.SystemColors.Control
        Me.fraImpressaoMargens.Controls.Add(Me.msknrMargemSuperior)
        Me.fraImpressaoMargens.Controls.Add(Me.msknrMargemEsquerda)
        Me.fraImpressaoMargens.Controls.Add(Me.lblMargem_000)
        Me.fraImpressaoMargens.Controls.Add(Me.lblMargem_001)
        Me.fraImpressaoMargens.Controls.Add(Me.lblMargem_002)
        Me.fraImpressaoMargens.Controls.Add(Me.lblMargem_003)
        Me.fraImpressaoMargens.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImpressaoMargens.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImpressaoMargens.Location = New System.Drawing.Point(388, 144)
        Me.fraImpressaoMargens.Name = "fraImpressaoMargens"
        Me.fraImpressaoMargens.Size = New System.Drawing.Size(233, 69)
        Me.fraImpressaoMargens.TabIndex = 16
        Me.fraImpressaoMargens.TabStop = False
        Me.fraImpressaoMargens.Text = " "
        '
        'msknrMargemSuperior
        '
        Me.msknrMargemSuperior.Alignment = SUControls.SUMaskAlignment.Center
        Me.msknrMargemSuperior.ConsiderNullAsZero = False
        Me.msknrMargemSuperior.ConsiderNumberAsString = True
        Me.msknrMargemSuperior.DataType = SUControls.SUMaskDataType.Long
        Me.msknrMargemSuperior.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMargemSuperior.KeyPreview = True
        Me.msknrMargemSuperior.Location = New System.Drawing.Point(72, 20)
        Me.msknrMargemSuperior.Mask = "##"
        Me.msknrMargemSuperior.Name = "msknrMargemSuperior"
        Me.msknrMargemSuperior.Required = True
        Me.msknrMargemSuperior.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrMargemSuperior.Size = New System.Drawing.Size(25, 21)
        Me.msknrMargemSuperior.TabIndex = 16
        '
        'msknrMargemEsquerda
        '
        Me.msknrMargemEsquerda.Alignment = SUControls.SUMaskAlignment.Center
        Me.msknrMargemEsquerda.ConsiderNullAsZero = False
        Me.msknrMargemEsquerda.ConsiderNumberAsString = True
        Me.msknrMargemEsquerda.DataType = SUControls.SUMaskDataType.Long
        Me.msknrMargemEsquerda.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrMargemEsquerda.KeyPreview = True
        Me.msknrMargemEsquerda.Location = New System.Drawing.Point(72, 44)
        Me.msknrMargemEsquerda.Mask = "##"
        Me.msknrMargemEsquerda.Name = "msknrMargemEsquerda"
        Me.msknrMargemEsquerda.Required = True
        Me.msknrMargemEsquerda.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrMargemEsquerda.Size = New System.Drawing.Size(25, 21)
        Me.msknrMargemEsquerda.TabIndex = 17
        '
        'lblMargem_000
        '
        Me.lblMargem_000.BackColor = System.Drawing.SystemColors.Control
        Me.lblMargem_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMargem_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMargem_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMargem_000.Location = New System.Drawing.Point(12, 24)
        Me.lblMargem_000.Name = "lblMargem_000"
        Me.lblMargem_000.Size = New System.Drawing.Size(57, 13)
        Me.lblMargem_000.TabIndex = 23
        Me.lblMargem_000.Text = "Superior:"
        Me.lblMargem_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMargem_001
        '
        Me.lblMargem_001.BackColor = System.Drawing.SystemColors.Control
        Me.lblMargem_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMargem_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMargem_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMargem_001.Location = New System.Drawing.Point(12, 48)
        Me.lblMargem_001.Name = "lblMargem_001"
        Me.lblMargem_001.Size = New System.Drawing.Size(57, 13)
        Me.lblMargem_001.TabIndex = 24
        Me.lblMargem_001.Text = "Esquerda:"
        Me.lblMargem_001.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMargem_002
        '
        Me.lblMargem_002.BackColor = System.Drawing.SystemColors.Control
        Me.lblMargem_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMargem_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMargem_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMargem_002.Location = New System.Drawing.Point(100, 24)
        Me.lblMargem_002.Name = "lblMargem_002"
        Me.lblMargem_002.Size = New System.Drawing.Size(45, 13)
        Me.lblMargem_002.TabIndex = 25
        Me.lblMargem_002.Text = "linhas"
        '
        'lblMargem_003
        '
        Me.lblMargem_003.BackColor = System.Drawing.SystemColors.Control
        Me.lblMargem_003.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblMargem_003.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMargem_003.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMargem_003.Location = New System.Drawing.Point(100, 48)
        Me.lblMargem_003.Name = "lblMargem_003"
        Me.lblMargem_003.Size = New System.Drawing.Size(57, 13)
        Me.lblMargem_003.TabIndex = 26
        Me.lblMargem_003.Text = "espaços"
        '
        'chkSaidaPadrao
        '
        Me.chkSaidaPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaidaPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaidaPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaidaPadrao.Location = New System.Drawing.Point(152, 144)
        Me.chkSaidaPadrao.Name = "chkSaidaPadrao"
        Me.chkSaidaPadrao.Size = New System.Drawing.Size(147, 18)
        Me.chkSaidaPadrao.TabIndex = 11
        Me.chkSaidaPadrao.Text = "Altera Saída &Padrão"
        Me.chkSaidaPadrao.UseVisualStyleBackColor = False
        '
        'chkComentarioFinal
        '
        Me.chkComentarioFinal.BackColor = System.Drawing.SystemColors.Control
        Me.chkComentarioFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkComentarioFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkComentarioFinal.Location = New System.Drawing.Point(152, 220)
        Me.chkComentarioFinal.Name = "chkComentarioFinal"
        Me.chkComentarioFinal.Size = New System.Drawing.Size(163, 18)
        Me.chkComentarioFinal.TabIndex = 18
        Me.chkComentarioFinal.Text = "Altera &Comentário Final"
        Me.chkComentarioFinal.UseVisualStyleBackColor = False
        '
        'chkImpressaoRodape
        '
        Me.chkImpressaoRodape.BackColor = System.Drawing.SystemColors.Control
        Me.chkImpressaoRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImpressaoRodape.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImpressaoRodape.Location = New System.Drawing.Point(152, 96)
        Me.chkImpressaoRodape.Name = "chkImpressaoRodape"
        Me.chkImpressaoRodape.Size = New System.Drawing.Size(191, 18)
        Me.chkImpressaoRodape.TabIndex = 5
        Me.chkImpressaoRodape.Text = "Altera Impressão do &Rodapé"
        Me.chkImpressaoRodape.UseVisualStyleBackColor = False
        '
        'chkFonteRelatorio
        '
        Me.chkFonteRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.chkFonteRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFonteRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFonteRelatorio.Location = New System.Drawing.Point(152, 44)
        Me.chkFonteRelatorio.Name = "chkFonteRelatorio"
        Me.chkFonteRelatorio.Size = New System.Drawing.Size(175, 18)
        Me.chkFonteRelatorio.TabIndex = 1
        Me.chkFonteRelatorio.Text = "Altera &Fonte de Relatório"
        Me.chkFonteRelatorio.UseVisualStyleBackColor = False
        '
        'cmdTodos
        '
        Me.cmdTodos.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTodos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTodos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTodos.Location = New System.Drawing.Point(8, 296)
        Me.cmdTodos.Name = "cmdTodos"
        Me.cmdTodos.Size = New System.Drawing.Size(125, 21)
        Me.cmdTodos.TabIndex = 37
        Me.cmdTodos.TabStop = False
        Me.cmdTodos.Text = "Seleciona &Todos"
        Me.cmdTodos.UseVisualStyleBackColor = False
        '
        'lstGrupoRelatorio
        '
        Me.lstGrupoRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstGrupoRelatorio.Location = New System.Drawing.Point(8, 320)
        Me.lstGrupoRelatorio.Name = "lstGrupoRelatorio"
        Me.lstGrupoRelatorio.Size = New System.Drawing.Size(125, 17)
        Me.lstGrupoRelatorio.Sorted = True
        Me.lstGrupoRelatorio.TabIndex = 36
        Me.lstGrupoRelatorio.Visible = False
        '
        'ConfPrn
        '
        Me.ConfPrn.ColorDialog = Nothing
        Me.ConfPrn.FontDialog = Nothing
        Me.ConfPrn.FontSize = 8.0!
        Me.ConfPrn.Name = "ConfPrn"
        Me.ConfPrn.Name6 = "ConfPrn"
        Me.ConfPrn.OpenFileDialog = Nothing
        Me.ConfPrn.ParentForm = Me
        Me.ConfPrn.PrintDialog = Nothing
        Me.ConfPrn.SaveFileDialog = Nothing
        '
        'List1
        '
        Me.List1.Appearance = VBLibrary.VB6AppearanceConstants.Flat
        Me.List1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List1.Location = New System.Drawing.Point(8, 64)
        Me.List1.Name = "List1"
        Me.List1.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.List1.Size = New System.Drawing.Size(125, 210)
        Me.List1.TabIndex = 0
        '
        'fraSaidaPadrao
        '
        Me.fraSaidaPadrao.BackColor = System.Drawing.SystemColors.Control
        Me.fraSaidaPadrao.Controls.Add(Me.mskNrLinhasPagina)
        Me.fraSaidaPadrao.Controls.Add(Me.optSaidaPadrao_000)
        Me.fraSaidaPadrao.Controls.Add(Me.optSaidaPadrao_001)
        Me.fraSaidaPadrao.Controls.Add(Me.Label5)
        Me.fraSaidaPadrao.Enabled = False
        Me.fraSaidaPadrao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSaidaPadrao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSaidaPadrao.Location = New System.Drawing.Point(144, 144)
        Me.fraSaidaPadrao.Name = "fraSaidaPadrao"
        Me.fraSaidaPadrao.Size = New System.Drawing.Size(233, 69)
        Me.fraSaidaPadrao.TabIndex = 12
        Me.fraSaidaPadrao.TabStop = False
        Me.fraSaidaPadrao.Text = "       "
        '
        'mskNrLinhasPagina
        '
        Me.mskNrLinhasPagina.Alignment = SUControls.SUMaskAlignment.Center
        Me.mskNrLinhasPagina.ConsiderNullAsZero = False
        Me.mskNrLinhasPagina.ConsiderNumberAsString = True
        Me.mskNrLinhasPagina.DataType = SUControls.SUMaskDataType.Long
        Me.mskNrLinhasPagina.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNrLinhasPagina.KeyPreview = True
        Me.mskNrLinhasPagina.Location = New System.Drawing.Point(120, 40)
        Me.mskNrLinhasPagina.Mask = "##"
        Me.mskNrLinhasPagina.Name = "mskNrLinhasPagina"
        Me.mskNrLinhasPagina.Required = True
        Me.mskNrLinhasPagina.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.mskNrLinhasPagina.Size = New System.Drawing.Size(21, 21)
        Me.mskNrLinhasPagina.TabIndex = 14
        '
        'optSaidaPadrao_000
        '
        Me.optSaidaPadrao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optSaidaPadrao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSaidaPadrao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSaidaPadrao_000.Location = New System.Drawing.Point(28, 16)
        Me.optSaidaPadrao_000.Name = "optSaidaPadrao_000"
        Me.optSaidaPadrao_000.Size = New System.Drawing.Size(83, 18)
        Me.optSaidaPadrao_000.TabIndex = 12
        Me.optSaidaPadrao_000.TabStop = True
        Me.optSaidaPadrao_000.Text = "Impressor&a"
        Me.optSaidaPadrao_000.UseVisualStyleBackColor = False
        '
        'optSaidaPadrao_001
        '
        Me.optSaidaPadrao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optSaidaPadrao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optSaidaPadrao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSaidaPadrao_001.Location = New System.Drawing.Point(144, 16)
        Me.optSaidaPadrao_001.Name = "optSaidaPadrao_001"
        Me.optSaidaPadrao_001.Size = New System.Drawing.Size(67, 18)
        Me.optSaidaPadrao_001.TabIndex = 13
        Me.optSaidaPadrao_001.TabStop = True
        Me.optSaidaPadrao_001.Text = "Ar&quivo"
        Me.optSaidaPadrao_001.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(105, 13)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Linhas por página:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraComentarioFinal
        '
        Me.fraComentarioFinal.BackColor = System.Drawing.SystemColors.Control
        Me.fraComentarioFinal.Controls.Add(Me.txtdsComentario1)
        Me.fraComentarioFinal.Controls.Add(Me.txtdsComentario2)
        Me.fraComentarioFinal.Controls.Add(Me.txtdsComentario3)
        Me.fraComentarioFinal.Controls.Add(Me.msknrSaltoLinhas)
        Me.fraComentarioFinal.Controls.Add(Me.Label6)
        Me.fraComentarioFinal.Controls.Add(Me.Label3)
        Me.fraComentarioFinal.Enabled = False
        Me.fraComentarioFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraComentarioFinal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraComentarioFinal.Location = New System.Drawing.Point(144, 220)
        Me.fraComentarioFinal.Name = "fraComentarioFinal"
        Me.fraComentarioFinal.Size = New System.Drawing.Size(477, 125)
        Me.fraComentarioFinal.TabIndex = 19
        Me.fraComentarioFinal.TabStop = False
        Me.fraComentarioFinal.Text = "        "
        '
        'txtdsComentario1
        '
        Me.txtdsComentario1.ConsiderNullAsZero = False
        Me.txtdsComentario1.ConsiderNumberAsString = True
        Me.txtdsComentario1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComentario1.KeyPreview = True
        Me.txtdsComentario1.Location = New System.Drawing.Point(8, 52)
        Me.txtdsComentario1.MaxLength = 132
        Me.txtdsComentario1.Name = "txtdsComentario1"
        Me.txtdsComentario1.Required = True
        Me.txtdsComentario1.Size = New System.Drawing.Size(461, 24)
        Me.txtdsComentario1.TabIndex = 20
        '
        'txtdsComentario2
        '
        Me.txtdsComentario2.ConsiderNullAsZero = False
        Me.txtdsComentario2.ConsiderNumberAsString = True
        Me.txtdsComentario2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComentario2.KeyPreview = True
        Me.txtdsComentario2.Location = New System.Drawing.Point(8, 76)
        Me.txtdsComentario2.MaxLength = 132
        Me.txtdsComentario2.Name = "txtdsComentario2"
        Me.txtdsComentario2.Required = True
        Me.txtdsComentario2.Size = New System.Drawing.Size(461, 24)
        Me.txtdsComentario2.TabIndex = 21
        '
        'txtdsComentario3
        '
        Me.txtdsComentario3.ConsiderNullAsZero = False
        Me.txtdsComentario3.ConsiderNumberAsString = True
        Me.txtdsComentario3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsComentario3.KeyPreview = True
        Me.txtdsComentario3.Location = New System.Drawing.Point(8, 100)
        Me.txtdsComentario3.MaxLength = 132
        Me.txtdsComentario3.Name = "txtdsComentario3"
        Me.txtdsComentario3.Required = True
        Me.txtdsComentario3.Size = New System.Drawing.Size(461, 24)
        Me.txtdsComentario3.TabIndex = 22
        '
        'msknrSaltoLinhas
        '
        Me.msknrSaltoLinhas.Alignment = SUControls.SUMaskAlignment.Center
        Me.msknrSaltoLinhas.ConsiderNullAsZero = False
        Me.msknrSaltoLinhas.ConsiderNumberAsString = True
        Me.msknrSaltoLinhas.DataType = SUControls.SUMaskDataType.Long
        Me.msknrSaltoLinhas.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.msknrSaltoLinhas.KeyPreview = True
        Me.msknrSaltoLinhas.Location = New System.Drawing.Point(304, 16)
        Me.msknrSaltoLinhas.Mask = "##"
        Me.msknrSaltoLinhas.Name = "msknrSaltoLinhas"
        Me.msknrSaltoLinhas.Required = True
        Me.msknrSaltoLinhas.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.msknrSaltoLinhas.Size = New System.Drawing.Size(21, 21)
        Me.msknrSaltoLinhas.TabIndex = 19
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(8, 36)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(101, 13)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Comentário Final:"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(293, 13)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "Linhas de intervalo para impressão do Comentário Final:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraImpressaoRodape
        '
        Me.fraImpressaoRodape.BackColor = System.Drawing.SystemColors.Control
        Me.fraImpressaoRodape.Controls.Add(Me.optRodape_000)
        Me.fraImpressaoRodape.Controls.Add(Me.optRodape_001)
        Me.fraImpressaoRodape.Enabled = False
        Me.fraImpressaoRodape.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImpressaoRodape.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImpressaoRodape.Location = New System.Drawing.Point(144, 96)
        Me.fraImpressaoRodape.Name = "fraImpressaoRodape"
        Me.fraImpressaoRodape.Size = New System.Drawing.Size(233, 41)
        Me.fraImpressaoRodape.TabIndex = 6
        Me.fraImpressaoRodape.TabStop = False
        Me.fraImpressaoRodape.Text = "          "
        '
        'optRodape_000
        '
        Me.optRodape_000.BackColor = System.Drawing.SystemColors.Control
        Me.optRodape_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRodape_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRodape_000.Location = New System.Drawing.Point(28, 16)
        Me.optRodape_000.Name = "optRodape_000"
        Me.optRodape_000.Size = New System.Drawing.Size(99, 18)
        Me.optRodape_000.TabIndex = 6
        Me.optRodape_000.TabStop = True
        Me.optRodape_000.Text = "&Não Imprime"
        Me.optRodape_000.UseVisualStyleBackColor = False
        '
        'optRodape_001
        '
        Me.optRodape_001.BackColor = System.Drawing.SystemColors.Control
        Me.optRodape_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRodape_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optRodape_001.Location = New System.Drawing.Point(144, 16)
        Me.optRodape_001.Name = "optRodape_001"
        Me.optRodape_001.Size = New System.Drawing.Size(79, 18)
        Me.optRodape_001.TabIndex = 7
        Me.optRodape_001.TabStop = True
        Me.optRodape_001.Text = "&Imprime"
        Me.optRodape_001.UseVisualStyleBackColor = False
        '
        'fraFonteRelatorio
        '
        Me.fraFonteRelatorio.BackColor = System.Drawing.SystemColors.Control
        Me.fraFonteRelatorio.Controls.Add(Me.txtdsFonte)
        Me.fraFonteRelatorio.Controls.Add(Me.MskTamFonDados)
        Me.fraFonteRelatorio.Controls.Add(Me.Label4)
        Me.fraFonteRelatorio.Controls.Add(Me.Label1)
        Me.fraFonteRelatorio.Enabled = False
        Me.fraFonteRelatorio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFonteRelatorio.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFonteRelatorio.Location = New System.Drawing.Point(144, 44)
        Me.fraFonteRelatorio.Name = "fraFonteRelatorio"
        Me.fraFonteRelatorio.Size = New System.Drawing.Size(477, 45)
        Me.fraFonteRelatorio.TabIndex = 2
        Me.fraFonteRelatorio.TabStop = False
        Me.fraFonteRelatorio.Text = "     "
        '
        'txtdsFonte
        '
        Me.txtdsFonte.ConsiderNullAsZero = False
        Me.txtdsFonte.ConsiderNumberAsString = True
        Me.txtdsFonte.Enabled = False
        Me.txtdsFonte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdsFonte.HelpButton = True
        Me.txtdsFonte.KeyPreview = True
        Me.txtdsFonte.Location = New System.Drawing.Point(44, 20)
        Me.txtdsFonte.MaxLength = 32767
        Me.txtdsFonte.Name = "txtdsFonte"
        Me.txtdsFonte.Required = True
        Me.txtdsFonte.Size = New System.Drawing.Size(317, 21)
        Me.txtdsFonte.TabIndex = 2
        '
        'MskTamFonDados
        '
        Me.MskTamFonDados.Alignment = SUControls.SUMaskAlignment.Center
        Me.MskTamFonDados.ConsiderNullAsZero = False
        Me.MskTamFonDados.ConsiderNumberAsString = True
        Me.MskTamFonDados.DataType = SUControls.SUMaskDataType.Long
        Me.MskTamFonDados.Enabled = False
        Me.MskTamFonDados.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskTamFonDados.KeyPreview = True
        Me.MskTamFonDados.Location = New System.Drawing.Point(424, 20)
        Me.MskTamFonDados.Mask = "#####"
        Me.MskTamFonDados.Name = "MskTamFonDados"
        Me.MskTamFonDados.Required = True
        Me.MskTamFonDados.Scrollbars = SUControls.SUMaskScrollbars.Both
        Me.MskTamFonDados.Size = New System.Drawing.Size(45, 21)
        Me.MskTamFonDados.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(37, 17)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Fonte:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(358, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Tamanho:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.AlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButton1.AccessKey = "G"
        sbbButton1.Default = True
        sbbButton1.Enabled = False
        sbbButton1.Text = "Grava"
        sbbButton2.AccessKey = "L"
        sbbButton2.CausesValidation = False
        sbbButton2.Default = True
        sbbButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(628, 39)
        Me.sbbButtonBar.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 17)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Grupo de Relatórios:"
        '
        'frmConfiguraGrupoRelatorio
        '
        Me.AcceptButton = Me.sbbButtonBar
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedDialog
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(628, 349)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkSaidaCriptografada)
        Me.Controls.Add(Me.fraSaidaCriptografada)
        Me.Controls.Add(Me.chkImpressaoMargens)
        Me.Controls.Add(Me.fraImpressaoMargens)
        Me.Controls.Add(Me.chkSaidaPadrao)
        Me.Controls.Add(Me.chkComentarioFinal)
        Me.Controls.Add(Me.chkImpressaoRodape)
        Me.Controls.Add(Me.chkFonteRelatorio)
        Me.Controls.Add(Me.cmdTodos)
        Me.Controls.Add(Me.lstGrupoRelatorio)
        Me.Controls.Add(Me.List1)
        Me.Controls.Add(Me.fraSaidaPadrao)
        Me.Controls.Add(Me.fraComentarioFinal)
        Me.Controls.Add(Me.fraImpressaoRodape)
        Me.Controls.Add(Me.fraFonteRelatorio)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(7, 103)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.MinimizeBox = False
        Me.Name = "frmConfiguraGrupoRelatorio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Configuração de Relatórios"
        Me.fraSaidaCriptografada.ResumeLayout(False)
        Me.fraImpressaoMargens.ResumeLayout(False)
        CType(Me.msknrMargemSuperior, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrMargemEsquerda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSaidaPadrao.ResumeLayout(False)
        CType(Me.mskNrLinhasPagina, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraComentarioFinal.ResumeLayout(False)
        CType(Me.txtdsComentario1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComentario2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtdsComentario3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.msknrSaltoLinhas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraImpressaoRodape.ResumeLayout(False)
        Me.fraFonteRelatorio.ResumeLayout(False)
        CType(Me.txtdsFonte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskTamFonDados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
