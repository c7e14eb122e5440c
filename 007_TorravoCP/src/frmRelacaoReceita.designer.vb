Partial Class frmRelacaoReceita
    Inherits SUControls.SUForm

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer.
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRelacaoReceita))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.fraOpcao = New SUControls.SUFrame
        Me.optOpcao_002 = New SUControls.SUOptionButton
        Me.optOpcao_001 = New SUControls.SUOptionButton
        Me.optOpcao_000 = New SUControls.SUOptionButton
        Me.fraListar = New SUControls.SUFrame
        Me.chkListarRestituicao = New SUControls.SUCheckBox
        Me.chkCategoria = New SUControls.SUCheckBox
        Me.chkListaFonteRecurso = New SUControls.SUCheckBox
        Me.mskcdFonteRecurso = New SUControls.SUMask
        Me.Frame3D2 = New SUControls.SUFrame
        Me.mskcdUG = New SUControls.SUMask
        Me.Frame3D1 = New SUControls.SUFrame
        Me.mskdtFinal = New SUControls.SUMask
        Me.mskdtInicial = New SUControls.SUMask
        Me.Label2 = New SUControls.SULabel
        Me.lblPeriodo = New SUControls.SULabel
        Me.sbbButtonBar = New SUControls.SUButtonBar
        Me.fraOpcao.SuspendLayout()
        Me.fraListar.SuspendLayout()
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D2.SuspendLayout()
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1.SuspendLayout()
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraOpcao
        '
        Me.fraOpcao.BackColor = System.Drawing.SystemColors.Control
        Me.fraOpcao.Controls.Add(Me.optOpcao_002)
        Me.fraOpcao.Controls.Add(Me.optOpcao_001)
        Me.fraOpcao.Controls.Add(Me.optOpcao_000)
        Me.fraOpcao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOpcao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOpcao.Location = New System.Drawing.Point(7, 260)
        Me.fraOpcao.Name = "fraOpcao"
        Me.fraOpcao.Size = New System.Drawing.Size(476, 45)
        Me.fraOpcao.TabIndex = 7
        Me.fraOpcao.TabStop = False
        Me.fraOpcao.Text = "Opção"
        Me.fraOpcao.Visible = False
        '
        'optOpcao_002
        '
        Me.optOpcao_002.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_002.Location = New System.Drawing.Point(307, 20)
        Me.optOpcao_002.Name = "optOpcao_002"
        Me.optOpcao_002.Size = New System.Drawing.Size(157, 18)
        Me.optOpcao_002.TabIndex = 9
        Me.optOpcao_002.TabStop = True
        Me.optOpcao_002.Text = "&Dedução em Separado"
        Me.optOpcao_002.UseVisualStyleBackColor = False
        '
        'optOpcao_001
        '
        Me.optOpcao_001.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_001.Location = New System.Drawing.Point(160, 20)
        Me.optOpcao_001.Name = "optOpcao_001"
        Me.optOpcao_001.Size = New System.Drawing.Size(136, 18)
        Me.optOpcao_001.TabIndex = 8
        Me.optOpcao_001.TabStop = True
        Me.optOpcao_001.Text = "&Por Tipo de Dedução"
        Me.optOpcao_001.UseVisualStyleBackColor = False
        '
        'optOpcao_000
        '
        Me.optOpcao_000.BackColor = System.Drawing.SystemColors.Control
        Me.optOpcao_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optOpcao_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOpcao_000.Location = New System.Drawing.Point(12, 20)
        Me.optOpcao_000.Name = "optOpcao_000"
        Me.optOpcao_000.Size = New System.Drawing.Size(134, 18)
        Me.optOpcao_000.TabIndex = 7
        Me.optOpcao_000.TabStop = True
        Me.optOpcao_000.Text = "Arrecadação &Líquida"
        Me.optOpcao_000.UseVisualStyleBackColor = False
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkListarRestituicao)
        Me.fraListar.Controls.Add(Me.chkCategoria)
        Me.fraListar.Controls.Add(Me.chkListaFonteRecurso)
        Me.fraListar.Controls.Add(Me.mskcdFonteRecurso)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(8, 179)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(473, 76)
        Me.fraListar.TabIndex = 3
        Me.fraListar.TabStop = False
        Me.fraListar.Text = "Listar"
        '
        'chkListarRestituicao
        '
        Me.chkListarRestituicao.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarRestituicao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarRestituicao.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarRestituicao.Location = New System.Drawing.Point(208, 52)
        Me.chkListarRestituicao.Name = "chkListarRestituicao"
        Me.chkListarRestituicao.Size = New System.Drawing.Size(215, 18)
        Me.chkListarRestituicao.TabIndex = 6
        Me.chkListarRestituicao.Text = "R&estituição em separado "
        Me.chkListarRestituicao.UseVisualStyleBackColor = False
        '
        'chkCategoria
        '
        Me.chkCategoria.BackColor = System.Drawing.SystemColors.Control
        Me.chkCategoria.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCategoria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCategoria.Location = New System.Drawing.Point(16, 52)
        Me.chkCategoria.Name = "chkCategoria"
        Me.chkCategoria.Size = New System.Drawing.Size(155, 18)
        Me.chkCategoria.TabIndex = 5
        Me.chkCategoria.Text = "N&atureza da Receita"
        Me.chkCategoria.UseVisualStyleBackColor = False
        '
        'chkListaFonteRecurso
        '
        Me.chkListaFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListaFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaFonteRecurso.Location = New System.Drawing.Point(16, 20)
        Me.chkListaFonteRecurso.Name = "chkListaFonteRecurso"
        Me.chkListaFonteRecurso.Size = New System.Drawing.Size(143, 18)
        Me.chkListaFonteRecurso.TabIndex = 3
        Me.chkListaFonteRecurso.Text = "Por Fonte de &Recursos"
        Me.chkListaFonteRecurso.UseVisualStyleBackColor = False
        '
        'mskcdFonteRecurso
        '
        Me.mskcdFonteRecurso.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdFonteRecurso.Caption = "Código:"
        Me.mskcdFonteRecurso.ConsiderNullAsZero = False
        Me.mskcdFonteRecurso.ConsiderNumberAsString = True
        Me.mskcdFonteRecurso.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdFonteRecurso.DescriptionLength = 17
        Me.mskcdFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdFonteRecurso.HelpButton = True
        Me.mskcdFonteRecurso.KeyPreview = True
        Me.mskcdFonteRecurso.Location = New System.Drawing.Point(162, 20)
        Me.mskcdFonteRecurso.Mask = "0"
        Me.mskcdFonteRecurso.Name = "mskcdFonteRecurso"
        Me.mskcdFonteRecurso.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdFonteRecurso.Size = New System.Drawing.Size(306, 20)
        Me.mskcdFonteRecurso.TabIndex = 4
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.mskcdUG)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(8, 43)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(473, 53)
        Me.Frame3D2.TabIndex = 0
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Alignment = SUControls.SUMaskAlignment.Right
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = False
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdUG.DescriptionLength = 26
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUG.HelpButton = True
        Me.mskcdUG.KeyPreview = True
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskcdUG.Size = New System.Drawing.Size(388, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.mskdtFinal)
        Me.Frame3D1.Controls.Add(Me.mskdtInicial)
        Me.Frame3D1.Controls.Add(Me.Label2)
        Me.Frame3D1.Controls.Add(Me.lblPeriodo)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(8, 103)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(473, 69)
        Me.Frame3D1.TabIndex = 1
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Período"
        '
        'mskdtFinal
        '
        Me.mskdtFinal.ConsiderNullAsZero = False
        Me.mskdtFinal.ConsiderNumberAsString = True
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtFinal.HelpButton = True
        Me.mskdtFinal.KeyPreview = True
        Me.mskdtFinal.Location = New System.Drawing.Point(136, 44)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Required = True
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtFinal.Size = New System.Drawing.Size(104, 20)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Version = SUControls.SUMaskButton.Calendar
        '
        'mskdtInicial
        '
        Me.mskdtInicial.ConsiderNullAsZero = False
        Me.mskdtInicial.ConsiderNumberAsString = True
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtInicial.HelpButton = True
        Me.mskdtInicial.KeyPreview = True
        Me.mskdtInicial.Location = New System.Drawing.Point(136, 20)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Required = True
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.Vertical
        Me.mskdtInicial.Size = New System.Drawing.Size(104, 20)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Version = SUControls.SUMaskButton.Calendar
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(2, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(131, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Data Final do  Movimento:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPeriodo
        '
        Me.lblPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeriodo.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.lblPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeriodo.Location = New System.Drawing.Point(-20, 20)
        Me.lblPeriodo.Name = "lblPeriodo"
        Me.lblPeriodo.Size = New System.Drawing.Size(153, 13)
        Me.lblPeriodo.TabIndex = 14
        Me.lblPeriodo.Text = "Data Inicial do Movimento:"
        Me.lblPeriodo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.[Default] = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "C"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Configura"
        SuButtonBarButton3.AccessKey = "L"
        SuButtonBarButton3.CausesValidation = False
        SuButtonBarButton3.[Default] = True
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(490, 39)
        Me.sbbButtonBar.TabIndex = 15
        '
        'frmRelacaoReceita
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(490, 314)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.fraOpcao)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.Frame3D2)
        Me.Controls.Add(Me.Frame3D1)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(326, 104)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmRelacaoReceita"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Relação da Receita"
        Me.fraOpcao.ResumeLayout(False)
        Me.fraListar.ResumeLayout(False)
        CType(Me.mskcdFonteRecurso, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.mskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1.ResumeLayout(False)
        CType(Me.mskdtFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtInicial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents fraOpcao As SUControls.SUFrame
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkListarRestituicao As SUControls.SUCheckBox
    Public WithEvents chkCategoria As SUControls.SUCheckBox
    Public WithEvents chkListaFonteRecurso As SUControls.SUCheckBox
    Public WithEvents mskcdFonteRecurso As SUControls.SUMask
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents Label2 As SUControls.SULabel
    Public WithEvents lblPeriodo As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
End Class
