Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoINSSSEFIP
    Inherits Torravo.GP.frmBase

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

    'OBSERVAÇÃO: O procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim sbbButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim sbbButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.Frame3D1_001 = New SUControls.SUFrame()
        Me.chkCompetencia13 = New SUControls.SUCheckBox()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.Label1_002 = New SUControls.SULabel()
        Me.Label1_000 = New SUControls.SULabel()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1_000 = New SUControls.SUFrame()
        Me.optinGeraTomador = New SUControls.SUOptionButton()
        Me.OptInGeraTrabalhador = New SUControls.SUOptionButton()
        Me.Frame3D1_001.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_000.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame3D1_001
        '
        Me.Frame3D1_001.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_001.Controls.Add(Me.chkCompetencia13)
        Me.Frame3D1_001.Controls.Add(Me.cboTipoCalculo)
        Me.Frame3D1_001.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D1_001.Controls.Add(Me.Label1_002)
        Me.Frame3D1_001.Controls.Add(Me.Label1_000)
        Me.Frame3D1_001.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_001.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_001.Location = New System.Drawing.Point(4, 43)
        Me.Frame3D1_001.Name = "Frame3D1_001"
        Me.Frame3D1_001.Size = New System.Drawing.Size(578, 49)
        Me.Frame3D1_001.TabIndex = 0
        Me.Frame3D1_001.TabStop = False
        Me.Frame3D1_001.Text = "Competência"
        '
        'chkCompetencia13
        '
        Me.chkCompetencia13.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompetencia13.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCompetencia13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompetencia13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompetencia13.HelpContextID = 349020
        Me.chkCompetencia13.Location = New System.Drawing.Point(172, 20)
        Me.chkCompetencia13.Name = "chkCompetencia13"
        Me.chkCompetencia13.Size = New System.Drawing.Size(138, 19)
        Me.chkCompetencia13.TabIndex = 2
        Me.chkCompetencia13.Text = "Competência 1&3:"
        Me.chkCompetencia13.UseVisualStyleBackColor = False
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.HelpContextID = 349030
        Me.cboTipoCalculo.Location = New System.Drawing.Point(399, 16)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = VBRUN.ComboBoxConstants.vbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 1
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.VBDataDate
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.HelpContextID = 349010
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(48, 20)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.muSouth
        Me.mskdtCompetencia.Size = New System.Drawing.Size(59, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'Label1_002
        '
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(324, 20)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(71, 17)
        Me.Label1_002.TabIndex = 3
        Me.Label1_002.Text = "Tipo Cálculo:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1_000
        '
        Me.Label1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_000.BackStyle = VB6BackStyleConstants.vbTransparent
        Me.Label1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_000.Location = New System.Drawing.Point(-26, 24)
        Me.Label1_000.Name = "Label1_000"
        Me.Label1_000.Size = New System.Drawing.Size(70, 17)
        Me.Label1_000.TabIndex = 4
        Me.Label1_000.Text = "Data:"
        Me.Label1_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        sbbButtonBarButton1.AccessKey = "I"
        sbbButtonBarButton1.Default = True
        sbbButtonBarButton1.Text = "Imprime"
        sbbButtonBarButton2.AccessKey = "S"
        sbbButtonBarButton2.Text = "Seleciona"
        sbbButtonBarButton3.AccessKey = "L"
        sbbButtonBarButton3.CausesValidation = False
        sbbButtonBarButton3.Default = True
        sbbButtonBarButton3.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(sbbButtonBarButton3)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(585, 39)
        Me.sbbButtonBar.TabIndex = 5
        '
        'Frame3D1_000
        '
        Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_000.Controls.Add(Me.optinGeraTomador)
        Me.Frame3D1_000.Controls.Add(Me.OptInGeraTrabalhador)
        Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_000.Location = New System.Drawing.Point(4, 107)
        Me.Frame3D1_000.Name = "Frame3D1_000"
        Me.Frame3D1_000.Size = New System.Drawing.Size(584, 40)
        Me.Frame3D1_000.TabIndex = 6
        Me.Frame3D1_000.TabStop = False
        Me.Frame3D1_000.Text = "GPS"
        Me.Frame3D1_000.Visible = False
        '
        'optinGeraTomador
        '
        Me.optinGeraTomador.BackColor = System.Drawing.SystemColors.Control
        Me.optinGeraTomador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optinGeraTomador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optinGeraTomador.HelpContextID = 165014
        Me.optinGeraTomador.Location = New System.Drawing.Point(408, 15)
        Me.optinGeraTomador.Name = "optinGeraTomador"
        Me.optinGeraTomador.Size = New System.Drawing.Size(149, 18)
        Me.optinGeraTomador.TabIndex = 8
        Me.optinGeraTomador.Text = "&Tomador de Serviço"
        Me.optinGeraTomador.UseVisualStyleBackColor = False
        '
        'OptInGeraTrabalhador
        '
        Me.OptInGeraTrabalhador.BackColor = System.Drawing.SystemColors.Control
        Me.OptInGeraTrabalhador.Checked = True
        Me.OptInGeraTrabalhador.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInGeraTrabalhador.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInGeraTrabalhador.HelpContextID = 165014
        Me.OptInGeraTrabalhador.Location = New System.Drawing.Point(88, 12)
        Me.OptInGeraTrabalhador.Name = "OptInGeraTrabalhador"
        Me.OptInGeraTrabalhador.Size = New System.Drawing.Size(323, 26)
        Me.OptInGeraTrabalhador.TabIndex = 7
        Me.OptInGeraTrabalhador.TabStop = True
        Me.OptInGeraTrabalhador.Text = "Trabalhador"
        Me.OptInGeraTrabalhador.UseVisualStyleBackColor = False
        '
        'frmDemonstrativoINSSRotinasM
        '
        Me.BorderStyle = VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(585, 95)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.Frame3D1_001)
        Me.Controls.Add(Me.Frame3D1_000)
        Me.HelpContextID = 349000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(130, 147)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoINSSRotinasM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo INSS/SEFIP"
        Me.Frame3D1_001.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_000.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Frame3D1_001 As SUControls.SUFrame
    Public WithEvents chkCompetencia13 As SUControls.SUCheckBox
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents Label1_002 As SUControls.SULabel
    Public WithEvents Label1_000 As SUControls.SULabel
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D1_000 As SUControls.SUFrame
    Public WithEvents optinGeraTomador As SUControls.SUOptionButton
    Public WithEvents OptInGeraTrabalhador As SUControls.SUOptionButton
End Class
