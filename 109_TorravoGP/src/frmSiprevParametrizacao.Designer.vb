<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSiprevParametrizacao
    Inherits frmBase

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
        Dim SUButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SUButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.txtCodigoPlano = New SUControls.SUMask()
        Me.txtNmPlano = New SUControls.SUMask()
        Me.mskdtinicioPlano = New SUControls.SUMask()
        Me.cboRegime = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskcdSIAFI = New SUControls.SUMask()
        Me.cboPoder = New SUControls.SUComboBox()
        Me.Label1_002 = New SUControls.SULabel()
        Me.Label1_001 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.Label7_001 = New SUControls.SULabel()
        Me.Label7_000 = New SUControls.SULabel()
        Me.Label7_011 = New SUControls.SULabel()
        CType(Me.txtCodigoPlano, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNmPlano, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtinicioPlano, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskcdSIAFI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCodigoPlano
        '
        Me.txtCodigoPlano.Alignment = SUControls.SUMaskAlignment.Left
        Me.txtCodigoPlano.ConsiderNullAsZero = False
        Me.txtCodigoPlano.Enabled = False
        Me.txtCodigoPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoPlano.KeyPreview = True
        Me.txtCodigoPlano.Location = New System.Drawing.Point(116, 135)
        Me.txtCodigoPlano.MaxLength = 2
        Me.txtCodigoPlano.Name = "txtCodigoPlano"
        Me.txtCodigoPlano.Size = New System.Drawing.Size(25, 20)
        Me.txtCodigoPlano.TabIndex = 3
        '
        'txtNmPlano
        '
        Me.txtNmPlano.ConsiderNullAsZero = False
        Me.txtNmPlano.Enabled = False
        Me.txtNmPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNmPlano.KeyPreview = True
        Me.txtNmPlano.Location = New System.Drawing.Point(117, 164)
        Me.txtNmPlano.MaxLength = 60
        Me.txtNmPlano.Name = "txtNmPlano"
        Me.txtNmPlano.Size = New System.Drawing.Size(330, 20)
        Me.txtNmPlano.TabIndex = 4
        Me.txtNmPlano.Text = "Plano 1"
        '
        'mskdtinicioPlano
        '
        Me.mskdtinicioPlano.ConsiderNullAsZero = False
        Me.mskdtinicioPlano.DataType = SUControls.SUMaskDataType.Date
        Me.mskdtinicioPlano.Enabled = False
        Me.mskdtinicioPlano.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtinicioPlano.KeyPreview = True
        Me.mskdtinicioPlano.Location = New System.Drawing.Point(118, 193)
        Me.mskdtinicioPlano.Mask = "DD/MM/YYYY"
        Me.mskdtinicioPlano.Name = "mskdtinicioPlano"
        Me.mskdtinicioPlano.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskdtinicioPlano.Size = New System.Drawing.Size(73, 20)
        Me.mskdtinicioPlano.TabIndex = 5
        '
        'cboRegime
        '
        Me.cboRegime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRegime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboRegime.Location = New System.Drawing.Point(116, 105)
        Me.cboRegime.Name = "cboRegime"
        Me.cboRegime.Size = New System.Drawing.Size(268, 21)
        Me.cboRegime.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboRegime.TabIndex = 2
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SUButtonBarButton1.AccessKey = "G"
        SUButtonBarButton1.[Default] = True
        SUButtonBarButton1.Text = "Grava"
        SUButtonBarButton2.AccessKey = "L"
        SUButtonBarButton2.CausesValidation = False
        SUButtonBarButton2.[Default] = True
        SUButtonBarButton2.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SUButtonBarButton2)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(532, 39)
        Me.sbbButtonBar.TabIndex = 6
        '
        'mskcdSIAFI
        '
        Me.mskcdSIAFI.Alignment = SUControls.SUMaskAlignment.Left
        Me.mskcdSIAFI.ConsiderNullAsZero = False
        Me.mskcdSIAFI.DataType = SUControls.SUMaskDataType.Numeric
        Me.mskcdSIAFI.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskcdSIAFI.KeyPreview = True
        Me.mskcdSIAFI.Location = New System.Drawing.Point(116, 46)
        Me.mskcdSIAFI.Mask = "######"
        Me.mskcdSIAFI.Name = "mskcdSIAFI"
        Me.mskcdSIAFI.Scrollbars = SUControls.SUMaskScrollbars.Horizontal
        Me.mskcdSIAFI.Size = New System.Drawing.Size(62, 20)
        Me.mskcdSIAFI.TabIndex = 0
        '
        'cboPoder
        '
        Me.cboPoder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPoder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPoder.Location = New System.Drawing.Point(116, 76)
        Me.cboPoder.Name = "cboPoder"
        Me.cboPoder.Size = New System.Drawing.Size(268, 21)
        Me.cboPoder.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboPoder.TabIndex = 1
        '
        'Label1_002
        '
        Me.Label1_002.AutoSize = True
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(24, 140)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(88, 13)
        Me.Label1_002.TabIndex = 7
        Me.Label1_002.Text = "Código do Plano:"
        '
        'Label1_001
        '
        Me.Label1_001.AutoSize = True
        Me.Label1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_001.Location = New System.Drawing.Point(30, 168)
        Me.Label1_001.Name = "Label1_001"
        Me.Label1_001.Size = New System.Drawing.Size(83, 13)
        Me.Label1_001.TabIndex = 8
        Me.Label1_001.Text = "Nome do Plano:"
        '
        'Label1_000
        '
        Me.Label1_000.AutoSize = True
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(5, 197)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(108, 13)
        Me.Label1_000.TabIndex = 9
        Me.Label1_000.Text = "Data Início do Plano:"
        '
        'Label7_001
        '
        Me.Label7_001.AutoSize = True
        Me.Label7_001.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_001.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_001.Location = New System.Drawing.Point(30, 110)
        Me.Label7_001.Name = "Label7_001"
        Me.Label7_001.Size = New System.Drawing.Size(82, 13)
        Me.Label7_001.TabIndex = 10
        Me.Label7_001.Text = "Código Regime:"
        '
        'Label7_000
        '
        Me.Label7_000.AutoSize = True
        Me.Label7_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_000.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_000.Location = New System.Drawing.Point(40, 50)
        Me.Label7_000.Name = "Label7_000"
        Me.Label7_000.Size = New System.Drawing.Size(72, 13)
        Me.Label7_000.TabIndex = 11
        Me.Label7_000.Text = "Código SIAFI:"
        '
        'Label7_011
        '
        Me.Label7_011.AutoSize = True
        Me.Label7_011.BackColor = System.Drawing.SystemColors.Control
        Me.Label7_011.BackStyle = VBLibrary.VB6BackStyleConstants.Transparent
        Me.Label7_011.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7_011.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7_011.Location = New System.Drawing.Point(38, 81)
        Me.Label7_011.Name = "Label7_011"
        Me.Label7_011.Size = New System.Drawing.Size(74, 13)
        Me.Label7_011.TabIndex = 12
        Me.Label7_011.Text = "Código Poder:"
        '
        'frmSiprevParametrizacao
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(532, 228)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.txtCodigoPlano)
        Me.Controls.Add(Me.txtNmPlano)
        Me.Controls.Add(Me.mskdtinicioPlano)
        Me.Controls.Add(Me.cboRegime)
        Me.Controls.Add(Me.mskcdSIAFI)
        Me.Controls.Add(Me.cboPoder)
        Me.Controls.Add(Me.Label1_002)
        Me.Controls.Add(Me.Label1_001)
        Me.Controls.Add(Me.Label1_000)
        Me.Controls.Add(Me.Label7_001)
        Me.Controls.Add(Me.Label7_000)
        Me.Controls.Add(Me.Label7_011)
        Me.HelpContextID = 234000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(106, 108)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmSiprevParametrizacao"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Parametrização SIPREV"
        CType(Me.txtCodigoPlano, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNmPlano, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtinicioPlano, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskcdSIAFI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtCodigoPlano As SUControls.SUMask
    Public WithEvents txtNmPlano As SUControls.SUMask
    Public WithEvents mskdtinicioPlano As SUControls.SUMask
    Public WithEvents cboRegime As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdSIAFI As SUControls.SUMask
    Public WithEvents cboPoder As SUControls.SUComboBox
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents Label1_001 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents Label7_001 As SUControls.SULabel
    Public WithEvents Label7_000 As SUControls.SULabel
    Public WithEvents Label7_011 As SUControls.SULabel
End Class
