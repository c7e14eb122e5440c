<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTCEMGAnexoVIIPrestacaoContasAdiantamentos
    Inherits SUControls.SUForm

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTCEMGAnexoVIIPrestacaoContasAdiantamentos))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.SbbButtonBar = New SUControls.SUButtonBar()
        Me.fraFonteRecurso = New SUControls.SUFrame()
        Me.lblDsPeriodo = New System.Windows.Forms.Label()
        Me.lblMesFinal = New System.Windows.Forms.Label()
        Me.lblMesInicial = New System.Windows.Forms.Label()
        Me.MesFinal = New System.Windows.Forms.NumericUpDown()
        Me.MesInicial = New System.Windows.Forms.NumericUpDown()
        Me.FraUG = New SUControls.SUFrame()
        Me.MskcdUG = New SUControls.SUMask()
        CType(Me.SbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFonteRecurso.SuspendLayout()
        CType(Me.MesFinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MesInicial, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraUG.SuspendLayout()
        CType(Me.MskcdUG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SbbButtonBar
        '
        Me.SbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.SbbButtonBar.BackColor = System.Drawing.SystemColors.Control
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
        Me.SbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.SbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.SbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.SbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.SbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SbbButtonBar.KeyPreview = True
        Me.SbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.SbbButtonBar.Name = "SbbButtonBar"
        Me.SbbButtonBar.Size = New System.Drawing.Size(541, 39)
        Me.SbbButtonBar.TabIndex = 11
        '
        'fraFonteRecurso
        '
        Me.fraFonteRecurso.BackColor = System.Drawing.SystemColors.Control
        Me.fraFonteRecurso.Controls.Add(Me.lblDsPeriodo)
        Me.fraFonteRecurso.Controls.Add(Me.lblMesFinal)
        Me.fraFonteRecurso.Controls.Add(Me.lblMesInicial)
        Me.fraFonteRecurso.Controls.Add(Me.MesFinal)
        Me.fraFonteRecurso.Controls.Add(Me.MesInicial)
        Me.fraFonteRecurso.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFonteRecurso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFonteRecurso.Location = New System.Drawing.Point(12, 104)
        Me.fraFonteRecurso.Name = "fraFonteRecurso"
        Me.fraFonteRecurso.Size = New System.Drawing.Size(518, 53)
        Me.fraFonteRecurso.TabIndex = 10
        Me.fraFonteRecurso.TabStop = False
        Me.fraFonteRecurso.Text = "Período"
        '
        'lblDsPeriodo
        '
        Me.lblDsPeriodo.AutoSize = True
        Me.lblDsPeriodo.Location = New System.Drawing.Point(262, 22)
        Me.lblDsPeriodo.Name = "lblDsPeriodo"
        Me.lblDsPeriodo.Size = New System.Drawing.Size(39, 13)
        Me.lblDsPeriodo.TabIndex = 7
        Me.lblDsPeriodo.Text = "Label1"
        '
        'lblMesFinal
        '
        Me.lblMesFinal.AutoSize = True
        Me.lblMesFinal.Location = New System.Drawing.Point(140, 21)
        Me.lblMesFinal.Name = "lblMesFinal"
        Me.lblMesFinal.Size = New System.Drawing.Size(55, 13)
        Me.lblMesFinal.TabIndex = 6
        Me.lblMesFinal.Text = "Mês Final:"
        '
        'lblMesInicial
        '
        Me.lblMesInicial.AutoSize = True
        Me.lblMesInicial.Location = New System.Drawing.Point(6, 21)
        Me.lblMesInicial.Name = "lblMesInicial"
        Me.lblMesInicial.Size = New System.Drawing.Size(60, 13)
        Me.lblMesInicial.TabIndex = 5
        Me.lblMesInicial.Text = "Mês Inicial:"
        '
        'MesFinal
        '
        Me.MesFinal.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MesFinal.Location = New System.Drawing.Point(201, 19)
        Me.MesFinal.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.MesFinal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MesFinal.Name = "MesFinal"
        Me.MesFinal.Size = New System.Drawing.Size(50, 20)
        Me.MesFinal.TabIndex = 4
        Me.MesFinal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.MesFinal.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'MesInicial
        '
        Me.MesInicial.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MesInicial.Location = New System.Drawing.Point(72, 19)
        Me.MesInicial.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.MesInicial.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.MesInicial.Name = "MesInicial"
        Me.MesInicial.Size = New System.Drawing.Size(50, 20)
        Me.MesInicial.TabIndex = 3
        Me.MesInicial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.MesInicial.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'FraUG
        '
        Me.FraUG.BackColor = System.Drawing.SystemColors.Control
        Me.FraUG.Controls.Add(Me.MskcdUG)
        Me.FraUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraUG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FraUG.Location = New System.Drawing.Point(12, 45)
        Me.FraUG.Name = "FraUG"
        Me.FraUG.Size = New System.Drawing.Size(518, 53)
        Me.FraUG.TabIndex = 9
        Me.FraUG.TabStop = False
        Me.FraUG.Text = "Unidade Gestora"
        '
        'MskcdUG
        '
        Me.MskcdUG.Caption = "Código:"
        Me.MskcdUG.ConsiderNullAsZero = False
        Me.MskcdUG.DataType = SUControls.SUMaskDataType.Integer
        Me.MskcdUG.DescriptionLength = 35
        Me.MskcdUG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskcdUG.HelpButton = True
        Me.MskcdUG.KeyPreview = True
        Me.MskcdUG.Location = New System.Drawing.Point(16, 20)
        Me.MskcdUG.Mask = "0000"
        Me.MskcdUG.Name = "MskcdUG"
        Me.MskcdUG.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.MskcdUG.Size = New System.Drawing.Size(490, 20)
        Me.MskcdUG.TabIndex = 0
        '
        'frmTCEMGAnexoVIIPrestacaoContasAdiantamentos
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(541, 171)
        Me.Controls.Add(Me.SbbButtonBar)
        Me.Controls.Add(Me.fraFonteRecurso)
        Me.Controls.Add(Me.FraUG)
        Me.KeyPreview = True
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmTCEMGAnexoVIIPrestacaoContasAdiantamentos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Anexo VII - Prestação de Contas de Adiantamentos"
        CType(Me.SbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFonteRecurso.ResumeLayout(False)
        Me.fraFonteRecurso.PerformLayout()
        CType(Me.MesFinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MesInicial, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraUG.ResumeLayout(False)
        CType(Me.MskcdUG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SbbButtonBar As SUControls.SUButtonBar
    Public WithEvents fraFonteRecurso As SUControls.SUFrame
    Friend WithEvents lblMesFinal As System.Windows.Forms.Label
    Friend WithEvents lblMesInicial As System.Windows.Forms.Label
    Friend WithEvents MesFinal As System.Windows.Forms.NumericUpDown
    Friend WithEvents MesInicial As System.Windows.Forms.NumericUpDown
    Public WithEvents FraUG As SUControls.SUFrame
    Public WithEvents MskcdUG As SUControls.SUMask
    Friend WithEvents lblDsPeriodo As System.Windows.Forms.Label
End Class
