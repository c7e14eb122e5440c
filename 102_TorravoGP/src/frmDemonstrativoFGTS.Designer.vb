<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemonstrativoFGTS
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

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoFGTS))
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.cboSequenciaCalculo = New SUControls.SUComboBox()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.chkCompetencia13 = New SUControls.SUCheckBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.Frame3D1_000 = New SUControls.SUFrame()
        Me.optinGeraTomador = New SUControls.SUOptionButton()
        Me.OptInGeraTrabalhador = New SUControls.SUOptionButton()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.lblSequenciaCalculo = New SUControls.SULabel()
        Me.Label1_002 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D1_000.SuspendLayout()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboSequenciaCalculo
        '
        Me.cboSequenciaCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSequenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSequenciaCalculo.Location = New System.Drawing.Point(188, 118)
        Me.cboSequenciaCalculo.Name = "cboSequenciaCalculo"
        Me.cboSequenciaCalculo.Size = New System.Drawing.Size(37, 21)
        Me.cboSequenciaCalculo.Style = CType(2, Short)
        Me.cboSequenciaCalculo.TabIndex = 3
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(188, 92)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(165, 21)
        Me.cboTipoCalculo.Style = CType(2, Short)
        Me.cboTipoCalculo.TabIndex = 2
        '
        'chkCompetencia13
        '
        Me.chkCompetencia13.BackColor = System.Drawing.SystemColors.Control
        Me.chkCompetencia13.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCompetencia13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCompetencia13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCompetencia13.Location = New System.Drawing.Point(92, 70)
        Me.chkCompetencia13.Name = "chkCompetencia13"
        Me.chkCompetencia13.Size = New System.Drawing.Size(110, 19)
        Me.chkCompetencia13.TabIndex = 1
        Me.chkCompetencia13.Text = "Competência 1&3:"
        Me.chkCompetencia13.UseVisualStyleBackColor = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = CType(1, Short)
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "I"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Imprime"
        SuButtonBarButton2.AccessKey = "S"
        SuButtonBarButton2.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton2.Text = "Seleciona"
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
        Me.sbbButtonBar.Size = New System.Drawing.Size(585, 39)
        Me.sbbButtonBar.TabIndex = 4
        '
        'Frame3D1_000
        '
        Me.Frame3D1_000.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1_000.Controls.Add(Me.optinGeraTomador)
        Me.Frame3D1_000.Controls.Add(Me.OptInGeraTrabalhador)
        Me.Frame3D1_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1_000.Location = New System.Drawing.Point(4, 198)
        Me.Frame3D1_000.Name = "Frame3D1_000"
        Me.Frame3D1_000.Size = New System.Drawing.Size(584, 40)
        Me.Frame3D1_000.TabIndex = 5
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
        Me.optinGeraTomador.TabIndex = 7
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
        Me.OptInGeraTrabalhador.Location = New System.Drawing.Point(82, 12)
        Me.OptInGeraTrabalhador.Name = "OptInGeraTrabalhador"
        Me.OptInGeraTrabalhador.Size = New System.Drawing.Size(323, 26)
        Me.OptInGeraTrabalhador.TabIndex = 6
        Me.OptInGeraTrabalhador.TabStop = True
        Me.OptInGeraTrabalhador.Text = "Trabalhador"
        Me.OptInGeraTrabalhador.UseVisualStyleBackColor = False
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.Date_
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(112, 48)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskdtCompetencia.Size = New System.Drawing.Size(135, 20)
        Me.mskdtCompetencia.TabIndex = 0
        '
        'lblSequenciaCalculo
        '
        Me.lblSequenciaCalculo.AutoSize = True
        Me.lblSequenciaCalculo.BackColor = System.Drawing.SystemColors.Control
        Me.lblSequenciaCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSequenciaCalculo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSequenciaCalculo.Location = New System.Drawing.Point(123, 122)
        Me.lblSequenciaCalculo.Name = "lblSequenciaCalculo"
        Me.lblSequenciaCalculo.Size = New System.Drawing.Size(61, 13)
        Me.lblSequenciaCalculo.TabIndex = 10
        Me.lblSequenciaCalculo.Text = "Sequência:"
        '
        'Label1_002
        '
        Me.Label1_002.AutoSize = True
        Me.Label1_002.BackColor = System.Drawing.SystemColors.Control
        Me.Label1_002.BackStyle = CType(0, Short)
        Me.Label1_002.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1_002.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1_002.Location = New System.Drawing.Point(100, 96)
        Me.Label1_002.Name = "Label1_002"
        Me.Label1_002.Size = New System.Drawing.Size(84, 13)
        Me.Label1_002.TabIndex = 8
        Me.Label1_002.Text = "Tipo de Cálculo:"
        Me.Label1_002.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstrativoFGTS
        '
        Me.BorderStyle = CType(1, Short)
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(585, 150)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.cboSequenciaCalculo)
        Me.Controls.Add(Me.cboTipoCalculo)
        Me.Controls.Add(Me.chkCompetencia13)
        Me.Controls.Add(Me.Frame3D1_000)
        Me.Controls.Add(Me.mskdtCompetencia)
        Me.Controls.Add(Me.lblSequenciaCalculo)
        Me.Controls.Add(Me.Label1_002)
        Me.HelpContextID = 349000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(160, 450)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoFGTS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo FGTS-SEFIP"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D1_000.ResumeLayout(False)
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents cboSequenciaCalculo As SUControls.SUComboBox
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents chkCompetencia13 As SUControls.SUCheckBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents Frame3D1_000 As SUControls.SUFrame
    Public WithEvents optinGeraTomador As SUControls.SUOptionButton
    Public WithEvents OptInGeraTrabalhador As SUControls.SUOptionButton
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents lblSequenciaCalculo As SUControls.SULabel
    Public WithEvents Label1_002 As SUControls.SULabel
End Class
