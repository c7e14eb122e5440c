<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPPAIndicadoresProg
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
        Me.components = New System.ComponentModel.Container()
        Dim sbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboTipoIndicadorBasico = New SUControls.SUComboBox()
        Me.cboAbrangencia = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdIndicador = New SUControls.SUMask()
        Me.mskdsIndicador = New SUControls.SUMask()
        Me.mskdsFinalidade = New SUControls.SUMask()
        Me.mskdsFormula = New SUControls.SUMask()
        Me.mskcdUnidade = New SUControls.SUMask()
        Me.lbTipoIndicadorBasico = New SUControls.SULabel()
        Me.lblAbrangencia = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsIndicador, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsFinalidade, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdsFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboTipoIndicadorBasico
        '
        Me.cboTipoIndicadorBasico.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoIndicadorBasico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoIndicadorBasico.Location = New System.Drawing.Point(145, 345)
        Me.cboTipoIndicadorBasico.Name = "cboTipoIndicadorBasico"
        Me.cboTipoIndicadorBasico.Size = New System.Drawing.Size(429, 21)
        Me.cboTipoIndicadorBasico.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoIndicadorBasico.TabIndex = 7
        Me.cboTipoIndicadorBasico.Visible = False
        '
        'cboAbrangencia
        '
        Me.cboAbrangencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAbrangencia.Location = New System.Drawing.Point(145, 320)
        Me.cboAbrangencia.Name = "cboAbrangencia"
        Me.cboAbrangencia.Size = New System.Drawing.Size(365, 21)
        Me.cboAbrangencia.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBarButton1.AccessKey = "G"
        sbbButtonBarButton1.Default = True
        sbbButtonBarButton1.Enabled = False
        sbbButtonBarButton1.Text = "Grava"
        sbbButtonBarButton2.AccessKey = "E"
        sbbButtonBarButton2.CausesValidation = False
        sbbButtonBarButton2.Default = True
        sbbButtonBarButton2.Enabled = False
        sbbButtonBarButton2.Text = "Exclui"
        sbbButtonBarButton3.AccessKey = "I"
        sbbButtonBarButton3.CausesValidation = False
        sbbButtonBarButton3.Default = True
        sbbButtonBarButton3.Text = "Imprime"
        sbbButtonBarButton4.AccessKey = "L"
        sbbButtonBarButton4.CausesValidation = False
        sbbButtonBarButton4.Default = True
        sbbButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(614, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskcdIndicador
        '
        Me.mskcdIndicador.Alignment = SUControls.SUMaskAlignment.supEsquerda
        Me.mskcdIndicador.Caption = "Código:"
        Me.mskcdIndicador.ConsiderNullAsZero = False
        Me.mskcdIndicador.DataType = SUControls.SUMaskDataType.supLong
        Me.mskcdIndicador.DescriptionLength = 30
        Me.mskcdIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdIndicador.HelpButton = True
        Me.mskcdIndicador.KeyPreview = True
        Me.mskcdIndicador.Location = New System.Drawing.Point(101, 40)
        Me.mskcdIndicador.Mask = "####"
        Me.mskcdIndicador.Name = "mskcdIndicador"
        Me.mskcdIndicador.Size = New System.Drawing.Size(437, 20)
        Me.mskcdIndicador.TabIndex = 1
        '
        'mskdsIndicador
        '
        Me.mskdsIndicador.Caption = "Descrição:"
        Me.mskdsIndicador.ConsiderNullAsZero = False
        Me.mskdsIndicador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsIndicador.KeyPreview = True
        Me.mskdsIndicador.Location = New System.Drawing.Point(85, 64)
        Me.mskdsIndicador.MaxLength = 250
        Me.mskdsIndicador.Name = "mskdsIndicador"
        Me.mskdsIndicador.Size = New System.Drawing.Size(517, 20)
        Me.mskdsIndicador.TabIndex = 2
        '
        'mskdsFinalidade
        '
        Me.mskdsFinalidade.Caption = "Finalidade:"
        Me.mskdsFinalidade.ConsiderNullAsZero = False
        Me.mskdsFinalidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsFinalidade.KeyPreview = True
        Me.mskdsFinalidade.Location = New System.Drawing.Point(85, 88)
        Me.mskdsFinalidade.MaxLength = 5000
        Me.mskdsFinalidade.MultiLine = True
        Me.mskdsFinalidade.Name = "mskdsFinalidade"
        Me.mskdsFinalidade.Size = New System.Drawing.Size(517, 176)
        Me.mskdsFinalidade.TabIndex = 3
        '
        'mskdsFormula
        '
        Me.mskdsFormula.Caption = "Fórmula de Cálculo:"
        Me.mskdsFormula.ConsiderNullAsZero = False
        Me.mskdsFormula.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdsFormula.KeyPreview = True
        Me.mskdsFormula.Location = New System.Drawing.Point(41, 296)
        Me.mskdsFormula.MaxLength = 100
        Me.mskdsFormula.Name = "mskdsFormula"
        Me.mskdsFormula.Size = New System.Drawing.Size(561, 20)
        Me.mskdsFormula.TabIndex = 5
        '
        'mskcdUnidade
        '
        Me.mskcdUnidade.Alignment = SUControls.SUMaskAlignment.supEsquerda
        Me.mskcdUnidade.Caption = "Unidade de Medida:"
        Me.mskcdUnidade.ConsiderNullAsZero = False
        Me.mskcdUnidade.DataType = SUControls.SUMaskDataType.supLong
        Me.mskcdUnidade.DescriptionLength = 35
        Me.mskcdUnidade.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdUnidade.HelpButton = True
        Me.mskcdUnidade.KeyPreview = True
        Me.mskcdUnidade.Location = New System.Drawing.Point(41, 272)
        Me.mskcdUnidade.Mask = "####"
        Me.mskcdUnidade.Name = "mskcdUnidade"
        Me.mskcdUnidade.Size = New System.Drawing.Size(557, 20)
        Me.mskcdUnidade.TabIndex = 4
        '
        'lbTipoIndicadorBasico
        '
        Me.lbTipoIndicadorBasico.BackColor = System.Drawing.SystemColors.Control
        Me.lbTipoIndicadorBasico.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTipoIndicadorBasico.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbTipoIndicadorBasico.Location = New System.Drawing.Point(16, 348)
        Me.lbTipoIndicadorBasico.Name = "lbTipoIndicadorBasico"
        Me.lbTipoIndicadorBasico.Size = New System.Drawing.Size(128, 13)
        Me.lbTipoIndicadorBasico.TabIndex = 9
        Me.lbTipoIndicadorBasico.Text = "Tipo de Indicador Básico:"
        Me.lbTipoIndicadorBasico.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbTipoIndicadorBasico.Visible = False
        '
        'lblAbrangencia
        '
        Me.lblAbrangencia.BackColor = System.Drawing.SystemColors.Control
        Me.lblAbrangencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbrangencia.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAbrangencia.Location = New System.Drawing.Point(74, 323)
        Me.lblAbrangencia.Name = "lblAbrangencia"
        Me.lblAbrangencia.Size = New System.Drawing.Size(70, 13)
        Me.lblAbrangencia.TabIndex = 8
        Me.lblAbrangencia.Text = "Abrangência:"
        Me.lblAbrangencia.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmPPAIndicadoresProg
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(614, 375)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboTipoIndicadorBasico)
        Me.Controls.Add(Me.cboAbrangencia)
        Me.Controls.Add(Me.mskcdIndicador)
        Me.Controls.Add(Me.mskdsIndicador)
        Me.Controls.Add(Me.mskdsFinalidade)
        Me.Controls.Add(Me.mskdsFormula)
        Me.Controls.Add(Me.mskcdUnidade)
        Me.Controls.Add(Me.lbTipoIndicadorBasico)
        Me.Controls.Add(Me.lblAbrangencia)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(458, 450)
        Me.MaxButton = False
        Me.Name = "frmPPAIndicadoresProg"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Indicadores"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsIndicador, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsFinalidade, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdsFormula, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdUnidade, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cboTipoIndicadorBasico As SUControls.SUComboBox
    Public WithEvents cboAbrangencia As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdIndicador As SUControls.SUMask
    Public WithEvents mskdsIndicador As SUControls.SUMask
    Public WithEvents mskdsFinalidade As SUControls.SUMask
    Public WithEvents mskdsFormula As SUControls.SUMask
    Public WithEvents mskcdUnidade As SUControls.SUMask
    Public WithEvents lbTipoIndicadorBasico As SUControls.SULabel
    Public WithEvents lblAbrangencia As SUControls.SULabel
End Class
