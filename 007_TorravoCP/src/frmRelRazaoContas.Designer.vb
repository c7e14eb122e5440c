<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRelRazaoContas
    Inherits SUControls.SUForm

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
        Dim SbbButtonBar1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SbbButtonBar2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame1 = New SUControls.SUFrame()
        Me.mskcdUG = New SUControls.SUMask()
        Me.fraPeriodo = New SUControls.SUFrame()
        Me.mskdtInicial = New SUControls.SUMask()
        Me.mskdtFinal = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.fraListar = New SUControls.SUFrame()
        Me.chkConsideraMovIntraOFSS = New SUControls.SUCheckBox()
        Me.chkListaNivel = New SUControls.SUCheckBox()
        Me.fraFiltros = New SUControls.SUFrame()
        Me.chkPassivoPermanente = New SUControls.SUCheckBox()
        Me.chkPassivoFinanceiro = New SUControls.SUCheckBox()
        Me.chkAtivoPermanente = New SUControls.SUCheckBox()
        Me.chkAtivoFinanceiro = New SUControls.SUCheckBox()
        Me.Frame1.SuspendLayout()
        CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).BeginInit
        Me.fraPeriodo.SuspendLayout()
        CType(Me.mskdtInicial,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskdtFinal,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).BeginInit
        Me.fraListar.SuspendLayout()
        Me.fraFiltros.SuspendLayout()
        Me.SuspendLayout
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.mskcdUG)
        Me.Frame1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(11, 44)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Size = New System.Drawing.Size(545, 53)
        Me.Frame1.TabIndex = 0
        Me.Frame1.TabStop = false
        Me.Frame1.Text = "Unidade Gestora"
        '
        'mskcdUG
        '
        Me.mskcdUG.Caption = "Código:"
        Me.mskcdUG.ConsiderNullAsZero = false
        Me.mskcdUG.DataType = SUControls.SUMaskDataType.Number
        Me.mskcdUG.DescriptionLength = 35
        Me.mskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskcdUG.HelpButton = true
        Me.mskcdUG.KeyPreview = true
        Me.mskcdUG.Location = New System.Drawing.Point(12, 24)
        Me.mskcdUG.Mask = "0000"
        Me.mskcdUG.Name = "mskcdUG"
        Me.mskcdUG.Scrollbars = SUControls.SUMaskScrollbars.SULL
        Me.mskcdUG.Size = New System.Drawing.Size(492, 20)
        Me.mskcdUG.TabIndex = 0
        '
        'fraPeriodo
        '
        Me.fraPeriodo.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriodo.Controls.Add(Me.mskdtInicial)
        Me.fraPeriodo.Controls.Add(Me.mskdtFinal)
        Me.fraPeriodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraPeriodo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriodo.Location = New System.Drawing.Point(12, 102)
        Me.fraPeriodo.Name = "fraPeriodo"
        Me.fraPeriodo.Size = New System.Drawing.Size(545, 58)
        Me.fraPeriodo.TabIndex = 1
        Me.fraPeriodo.TabStop = false
        Me.fraPeriodo.Text = "Período"
        '
        'mskdtInicial
        '
        Me.mskdtInicial.Caption = "Data Inicial:"
        Me.mskdtInicial.ConsiderNullAsZero = false
        Me.mskdtInicial.ConsiderNumberAsString = true
        Me.mskdtInicial.DataType = SUControls.SUMaskDataType.DateValue
        Me.mskdtInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskdtInicial.HelpButton = true
        Me.mskdtInicial.KeyPreview = true
        Me.mskdtInicial.Location = New System.Drawing.Point(10, 24)
        Me.mskdtInicial.Mask = "DD/MM/YYYY"
        Me.mskdtInicial.Name = "mskdtInicial"
        Me.mskdtInicial.Scrollbars = SUControls.SUMaskScrollbars.SULL
        Me.mskdtInicial.Size = New System.Drawing.Size(164, 20)
        Me.mskdtInicial.TabIndex = 1
        Me.mskdtInicial.Version = SUControls.SUMaskButton.SUCustom
        '
        'mskdtFinal
        '
        Me.mskdtFinal.Caption = "Data Final:"
        Me.mskdtFinal.ConsiderNullAsZero = false
        Me.mskdtFinal.ConsiderNumberAsString = true
        Me.mskdtFinal.DataType = SUControls.SUMaskDataType.DateValue
        Me.mskdtFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskdtFinal.HelpButton = true
        Me.mskdtFinal.KeyPreview = true
        Me.mskdtFinal.Location = New System.Drawing.Point(231, 24)
        Me.mskdtFinal.Mask = "DD/MM/YYYY"
        Me.mskdtFinal.Name = "mskdtFinal"
        Me.mskdtFinal.Scrollbars = SUControls.SUMaskScrollbars.SULL
        Me.mskdtFinal.Size = New System.Drawing.Size(160, 20)
        Me.mskdtFinal.TabIndex = 2
        Me.mskdtFinal.Version = SUControls.SUMaskButton.SUCustom
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SbbButtonBar1.AccessKey = "I"
        SbbButtonBar1.[Default] = true
        SbbButtonBar1.Text = "Imprime"
        SbbButtonBar2.AccessKey = "L"
        SbbButtonBar2.CausesValidation = false
        SbbButtonBar2.[Default] = true
        SbbButtonBar2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar1)
        Me.sbbButtonBar.Buttons.Add(SbbButtonBar2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.sbbButtonBar.KeyPreview = true
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(565, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'fraListar
        '
        Me.fraListar.BackColor = System.Drawing.SystemColors.Control
        Me.fraListar.Controls.Add(Me.chkConsideraMovIntraOFSS)
        Me.fraListar.Controls.Add(Me.chkListaNivel)
        Me.fraListar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraListar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraListar.Location = New System.Drawing.Point(12, 164)
        Me.fraListar.Name = "fraListar"
        Me.fraListar.Size = New System.Drawing.Size(545, 60)
        Me.fraListar.TabIndex = 3
        Me.fraListar.TabStop = false
        Me.fraListar.Text = "Listar"
        '
        'chkConsideraMovIntraOFSS
        '
        Me.chkConsideraMovIntraOFSS.BackColor = System.Drawing.SystemColors.Control
        Me.chkConsideraMovIntraOFSS.Checked = true
        Me.chkConsideraMovIntraOFSS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkConsideraMovIntraOFSS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkConsideraMovIntraOFSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkConsideraMovIntraOFSS.Location = New System.Drawing.Point(11, 40)
        Me.chkConsideraMovIntraOFSS.Name = "chkConsideraMovIntraOFSS"
        Me.chkConsideraMovIntraOFSS.Size = New System.Drawing.Size(419, 18)
        Me.chkConsideraMovIntraOFSS.TabIndex = 4
        Me.chkConsideraMovIntraOFSS.Text = "Valores considerando as movimentações Intra &OFSS (Nível Contábil X.X.X.X.2.XX)"
        Me.chkConsideraMovIntraOFSS.UseVisualStyleBackColor = false
        '
        'chkListaNivel
        '
        Me.chkListaNivel.BackColor = System.Drawing.SystemColors.Control
        Me.chkListaNivel.Checked = true
        Me.chkListaNivel.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkListaNivel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkListaNivel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListaNivel.Location = New System.Drawing.Point(11, 20)
        Me.chkListaNivel.Name = "chkListaNivel"
        Me.chkListaNivel.Size = New System.Drawing.Size(159, 18)
        Me.chkListaNivel.TabIndex = 3
        Me.chkListaNivel.Text = "&Nível Contábil Analítico"
        Me.chkListaNivel.UseVisualStyleBackColor = false
        '
        'fraFiltros
        '
        Me.fraFiltros.BackColor = System.Drawing.SystemColors.Control
        Me.fraFiltros.Controls.Add(Me.chkPassivoPermanente)
        Me.fraFiltros.Controls.Add(Me.chkPassivoFinanceiro)
        Me.fraFiltros.Controls.Add(Me.chkAtivoPermanente)
        Me.fraFiltros.Controls.Add(Me.chkAtivoFinanceiro)
        Me.fraFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraFiltros.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFiltros.Location = New System.Drawing.Point(12, 226)
        Me.fraFiltros.Name = "fraFiltros"
        Me.fraFiltros.Size = New System.Drawing.Size(545, 65)
        Me.fraFiltros.TabIndex = 9
        Me.fraFiltros.TabStop = false
        Me.fraFiltros.Text = "Filtros"
        '
        'chkPassivoPermanente
        '
        Me.chkPassivoPermanente.BackColor = System.Drawing.SystemColors.Control
        Me.chkPassivoPermanente.Checked = true
        Me.chkPassivoPermanente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPassivoPermanente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkPassivoPermanente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPassivoPermanente.Location = New System.Drawing.Point(223, 42)
        Me.chkPassivoPermanente.Name = "chkPassivoPermanente"
        Me.chkPassivoPermanente.Size = New System.Drawing.Size(123, 18)
        Me.chkPassivoPermanente.TabIndex = 13
        Me.chkPassivoPermanente.Text = "Pa&ssivo Permanente"
        Me.chkPassivoPermanente.UseVisualStyleBackColor = false
        '
        'chkPassivoFinanceiro
        '
        Me.chkPassivoFinanceiro.BackColor = System.Drawing.SystemColors.Control
        Me.chkPassivoFinanceiro.Checked = true
        Me.chkPassivoFinanceiro.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPassivoFinanceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkPassivoFinanceiro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPassivoFinanceiro.Location = New System.Drawing.Point(223, 20)
        Me.chkPassivoFinanceiro.Name = "chkPassivoFinanceiro"
        Me.chkPassivoFinanceiro.Size = New System.Drawing.Size(122, 18)
        Me.chkPassivoFinanceiro.TabIndex = 12
        Me.chkPassivoFinanceiro.Text = "&Passivo Financeiro"
        Me.chkPassivoFinanceiro.UseVisualStyleBackColor = false
        '
        'chkAtivoPermanente
        '
        Me.chkAtivoPermanente.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtivoPermanente.Checked = true
        Me.chkAtivoPermanente.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAtivoPermanente.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkAtivoPermanente.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtivoPermanente.Location = New System.Drawing.Point(11, 42)
        Me.chkAtivoPermanente.Name = "chkAtivoPermanente"
        Me.chkAtivoPermanente.Size = New System.Drawing.Size(126, 18)
        Me.chkAtivoPermanente.TabIndex = 11
        Me.chkAtivoPermanente.Text = "A&tivo Permanente"
        Me.chkAtivoPermanente.UseVisualStyleBackColor = false
        '
        'chkAtivoFinanceiro
        '
        Me.chkAtivoFinanceiro.BackColor = System.Drawing.SystemColors.Control
        Me.chkAtivoFinanceiro.Checked = true
        Me.chkAtivoFinanceiro.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAtivoFinanceiro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chkAtivoFinanceiro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAtivoFinanceiro.Location = New System.Drawing.Point(11, 20)
        Me.chkAtivoFinanceiro.Name = "chkAtivoFinanceiro"
        Me.chkAtivoFinanceiro.Size = New System.Drawing.Size(105, 18)
        Me.chkAtivoFinanceiro.TabIndex = 10
        Me.chkAtivoFinanceiro.Text = "&Ativo Financeiro"
        Me.chkAtivoFinanceiro.UseVisualStyleBackColor = false
        '
        'frmRelRazaoContas
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.FixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(565, 300)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.fraPeriodo)
        Me.Controls.Add(Me.fraListar)
        Me.Controls.Add(Me.fraFiltros)
        Me.KeyPreview = true
        Me.Location = New System.Drawing.Point(429, 153)
        Me.MaxButton = false
        Me.MDIChild = true
        Me.Name = "frmRelRazaoContas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo dos Ativos e Passivos Financeiros e Permanentes"
        Me.Frame1.ResumeLayout(false)
        CType(Me.mskcdUG,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraPeriodo.ResumeLayout(false)
        CType(Me.mskdtInicial,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskdtFinal,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.sbbButtonBar,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraListar.ResumeLayout(false)
        Me.fraFiltros.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Public WithEvents Frame1 As SUControls.SUFrame
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents fraPeriodo As SUControls.SUFrame
    Public WithEvents mskdtInicial As SUControls.SUMask
    Public WithEvents mskdtFinal As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraListar As SUControls.SUFrame
    Public WithEvents chkConsideraMovIntraOFSS As SUControls.SUCheckBox
    Public WithEvents chkListaNivel As SUControls.SUCheckBox
    Public WithEvents fraFiltros As SUControls.SUFrame
    Public WithEvents chkPassivoPermanente As SUControls.SUCheckBox
    Public WithEvents chkPassivoFinanceiro As SUControls.SUCheckBox
    Public WithEvents chkAtivoPermanente As SUControls.SUCheckBox
    Public WithEvents chkAtivoFinanceiro As SUControls.SUCheckBox
End Class
