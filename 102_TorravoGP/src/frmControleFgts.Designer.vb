<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmControleFgts
    Inherits frmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
        Dim SuButtonBarButton1 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton2 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim SuButtonBarButton3 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmControleFgts))
        Dim SuButtonBarButton4 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton()
        Me.panImpressao = New SUControls.SUPictureBox()
        Me.mskDtCompDeImprime = New SUControls.SUMask()
        Me.mskDtCompAteImprime = New SUControls.SUMask()
        Me.mskDtRecAteImprime = New SUControls.SUMask()
        Me.mskDtRecDeImprime = New SUControls.SUMask()
        Me.cmdOK = New SUControls.SUCommandButton()
        Me.cmdcancelaImprime = New SUControls.SUCommandButton()
        Me.PanControle = New SUControls.SUPictureBox()
        Me.Frame3D1 = New SUControls.SUFrame()
        Me.OptInMarca = New SUControls.SUOptionButton()
        Me.OptInDesmarca = New SUControls.SUOptionButton()
        Me.Frame3D2 = New SUControls.SUFrame()
        Me.cboTipoCalculo = New SUControls.SUComboBox()
        Me.MskDtDe = New SUControls.SUMask()
        Me.mskdtCompetencia = New SUControls.SUMask()
        Me.MskDtAte = New SUControls.SUMask()
        Me.Label4 = New SUControls.SULabel()
        Me.Frame3D3 = New SUControls.SUFrame()
        Me.mskDtRecolhimento = New SUControls.SUMask()
        Me.MskDtNumerica = New SUControls.SUMask()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panImpressao.SuspendLayout()
        CType(Me.mskDtCompDeImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtCompAteImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRecAteImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtRecDeImprime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanControle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanControle.SuspendLayout()
        Me.Frame3D1.SuspendLayout()
        Me.Frame3D2.SuspendLayout()
        CType(Me.MskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame3D3.SuspendLayout()
        CType(Me.mskDtRecolhimento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'panImpressao
        '
        Me.panImpressao.BackColor = System.Drawing.SystemColors.Control
        Me.panImpressao.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedNone
        Me.panImpressao.Controls.Add(Me.mskDtCompDeImprime)
        Me.panImpressao.Controls.Add(Me.mskDtCompAteImprime)
        Me.panImpressao.Controls.Add(Me.mskDtRecAteImprime)
        Me.panImpressao.Controls.Add(Me.mskDtRecDeImprime)
        Me.panImpressao.Controls.Add(Me.cmdOK)
        Me.panImpressao.Controls.Add(Me.cmdcancelaImprime)
        Me.panImpressao.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panImpressao.ForeColor = System.Drawing.SystemColors.Control
        Me.panImpressao.Location = New System.Drawing.Point(75, 63)
        Me.panImpressao.Name = "panImpressao"
        Me.panImpressao.Size = New System.Drawing.Size(385, 236)
        Me.panImpressao.TabIndex = 7
        Me.panImpressao.Visible = False
        '
        'mskDtCompDeImprime
        '
        Me.mskDtCompDeImprime.Caption = "Competência de:"
        Me.mskDtCompDeImprime.ConsiderNullAsZero = False
        Me.mskDtCompDeImprime.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtCompDeImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompDeImprime.HelpButton = True
        Me.mskDtCompDeImprime.KeyPreview = True
        Me.mskDtCompDeImprime.Location = New System.Drawing.Point(99, 55)
        Me.mskDtCompDeImprime.Mask = "DD/MM/YYYY"
        Me.mskDtCompDeImprime.Name = "mskDtCompDeImprime"
        Me.mskDtCompDeImprime.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.mskDtCompDeImprime.Size = New System.Drawing.Size(188, 20)
        Me.mskDtCompDeImprime.TabIndex = 7
        Me.mskDtCompDeImprime.Version = SUControls.SUMaskButton.SUCalculator
        '
        'mskDtCompAteImprime
        '
        Me.mskDtCompAteImprime.Caption = "até:"
        Me.mskDtCompAteImprime.ConsiderNullAsZero = False
        Me.mskDtCompAteImprime.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtCompAteImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtCompAteImprime.HelpButton = True
        Me.mskDtCompAteImprime.KeyPreview = True
        Me.mskDtCompAteImprime.Location = New System.Drawing.Point(159, 81)
        Me.mskDtCompAteImprime.Mask = "DD/MM/YYYY"
        Me.mskDtCompAteImprime.Name = "mskDtCompAteImprime"
        Me.mskDtCompAteImprime.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.mskDtCompAteImprime.Size = New System.Drawing.Size(128, 20)
        Me.mskDtCompAteImprime.TabIndex = 8
        Me.mskDtCompAteImprime.Version = SUControls.SUMaskButton.SUCalculator
        '
        'mskDtRecAteImprime
        '
        Me.mskDtRecAteImprime.Caption = "até:"
        Me.mskDtRecAteImprime.ConsiderNullAsZero = False
        Me.mskDtRecAteImprime.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtRecAteImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRecAteImprime.HelpButton = True
        Me.mskDtRecAteImprime.KeyPreview = True
        Me.mskDtRecAteImprime.Location = New System.Drawing.Point(159, 146)
        Me.mskDtRecAteImprime.Mask = "DD/MM/YYYY"
        Me.mskDtRecAteImprime.Name = "mskDtRecAteImprime"
        Me.mskDtRecAteImprime.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.mskDtRecAteImprime.Size = New System.Drawing.Size(128, 20)
        Me.mskDtRecAteImprime.TabIndex = 10
        Me.mskDtRecAteImprime.Version = SUControls.SUMaskButton.SUCalculator
        '
        'mskDtRecDeImprime
        '
        Me.mskDtRecDeImprime.Caption = "Data de Recolhimento de:"
        Me.mskDtRecDeImprime.ConsiderNullAsZero = False
        Me.mskDtRecDeImprime.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtRecDeImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRecDeImprime.HelpButton = True
        Me.mskDtRecDeImprime.KeyPreview = True
        Me.mskDtRecDeImprime.Location = New System.Drawing.Point(55, 120)
        Me.mskDtRecDeImprime.Mask = "DD/MM/YYYY"
        Me.mskDtRecDeImprime.Name = "mskDtRecDeImprime"
        Me.mskDtRecDeImprime.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.mskDtRecDeImprime.Size = New System.Drawing.Size(232, 20)
        Me.mskDtRecDeImprime.TabIndex = 9
        Me.mskDtRecDeImprime.Version = SUControls.SUMaskButton.SUCalculator
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(100, 204)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(79, 21)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdcancelaImprime
        '
        Me.cmdcancelaImprime.BackColor = System.Drawing.SystemColors.Control
        Me.cmdcancelaImprime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdcancelaImprime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdcancelaImprime.Location = New System.Drawing.Point(190, 204)
        Me.cmdcancelaImprime.Name = "cmdcancelaImprime"
        Me.cmdcancelaImprime.Size = New System.Drawing.Size(79, 21)
        Me.cmdcancelaImprime.TabIndex = 12
        Me.cmdcancelaImprime.Text = "&Cancela"
        Me.cmdcancelaImprime.UseVisualStyleBackColor = False
        '
        'PanControle
        '
        Me.PanControle.BackColor = System.Drawing.SystemColors.Control
        Me.PanControle.BorderStyle = VBLibrary.VB6BorderStyleConstants.VB6FixedNone
        Me.PanControle.Controls.Add(Me.Frame3D1)
        Me.PanControle.Controls.Add(Me.Frame3D2)
        Me.PanControle.Controls.Add(Me.Frame3D3)
        Me.PanControle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanControle.ForeColor = System.Drawing.SystemColors.Control
        Me.PanControle.Location = New System.Drawing.Point(21, 42)
        Me.PanControle.Name = "PanControle"
        Me.PanControle.Size = New System.Drawing.Size(546, 276)
        Me.PanControle.TabIndex = 15
        '
        'Frame3D1
        '
        Me.Frame3D1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D1.Controls.Add(Me.OptInMarca)
        Me.Frame3D1.Controls.Add(Me.OptInDesmarca)
        Me.Frame3D1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D1.Location = New System.Drawing.Point(85, 10)
        Me.Frame3D1.Name = "Frame3D1"
        Me.Frame3D1.Size = New System.Drawing.Size(373, 39)
        Me.Frame3D1.TabIndex = 0
        Me.Frame3D1.TabStop = False
        Me.Frame3D1.Text = "Opção"
        '
        'OptInMarca
        '
        Me.OptInMarca.BackColor = System.Drawing.SystemColors.Control
        Me.OptInMarca.Checked = True
        Me.OptInMarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInMarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInMarca.Location = New System.Drawing.Point(102, 14)
        Me.OptInMarca.Name = "OptInMarca"
        Me.OptInMarca.Size = New System.Drawing.Size(87, 18)
        Me.OptInMarca.TabIndex = 0
        Me.OptInMarca.TabStop = True
        Me.OptInMarca.Text = "&Marca"
        Me.OptInMarca.UseVisualStyleBackColor = False
        '
        'OptInDesmarca
        '
        Me.OptInDesmarca.BackColor = System.Drawing.SystemColors.Control
        Me.OptInDesmarca.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptInDesmarca.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OptInDesmarca.Location = New System.Drawing.Point(232, 15)
        Me.OptInDesmarca.Name = "OptInDesmarca"
        Me.OptInDesmarca.Size = New System.Drawing.Size(115, 18)
        Me.OptInDesmarca.TabIndex = 1
        Me.OptInDesmarca.Text = "&Desmarca"
        Me.OptInDesmarca.UseVisualStyleBackColor = False
        '
        'Frame3D2
        '
        Me.Frame3D2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D2.Controls.Add(Me.cboTipoCalculo)
        Me.Frame3D2.Controls.Add(Me.MskDtDe)
        Me.Frame3D2.Controls.Add(Me.mskdtCompetencia)
        Me.Frame3D2.Controls.Add(Me.MskDtAte)
        Me.Frame3D2.Controls.Add(Me.Label4)
        Me.Frame3D2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D2.Location = New System.Drawing.Point(85, 60)
        Me.Frame3D2.Name = "Frame3D2"
        Me.Frame3D2.Size = New System.Drawing.Size(373, 139)
        Me.Frame3D2.TabIndex = 2
        Me.Frame3D2.TabStop = False
        Me.Frame3D2.Text = "Seleção"
        '
        'cboTipoCalculo
        '
        Me.cboTipoCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoCalculo.Location = New System.Drawing.Point(153, 18)
        Me.cboTipoCalculo.Name = "cboTipoCalculo"
        Me.cboTipoCalculo.Size = New System.Drawing.Size(156, 21)
        Me.cboTipoCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.VbComboDropDownList
        Me.cboTipoCalculo.TabIndex = 2
        '
        'MskDtDe
        '
        Me.MskDtDe.Caption = "Data Recolhimento de:"
        Me.MskDtDe.ConsiderNullAsZero = False
        Me.MskDtDe.DataType = SUControls.SUMaskDataType.SUDate
        Me.MskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtDe.HelpButton = True
        Me.MskDtDe.KeyPreview = True
        Me.MskDtDe.Location = New System.Drawing.Point(33, 81)
        Me.MskDtDe.Mask = "DD/MM/YYYY"
        Me.MskDtDe.Name = "MskDtDe"
        Me.MskDtDe.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.MskDtDe.Size = New System.Drawing.Size(220, 20)
        Me.MskDtDe.TabIndex = 4
        Me.MskDtDe.Version = SUControls.SUMaskButton.SUCalculator
        '
        'mskdtCompetencia
        '
        Me.mskdtCompetencia.Caption = "Competência:"
        Me.mskdtCompetencia.ConsiderNullAsZero = False
        Me.mskdtCompetencia.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskdtCompetencia.Enabled = False
        Me.mskdtCompetencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdtCompetencia.KeyPreview = True
        Me.mskdtCompetencia.Location = New System.Drawing.Point(78, 51)
        Me.mskdtCompetencia.Mask = "MM/YYYY"
        Me.mskdtCompetencia.Name = "mskdtCompetencia"
        Me.mskdtCompetencia.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.mskdtCompetencia.Size = New System.Drawing.Size(135, 20)
        Me.mskdtCompetencia.TabIndex = 3
        '
        'MskDtAte
        '
        Me.MskDtAte.Caption = "Data Recolhimento até:"
        Me.MskDtAte.ConsiderNullAsZero = False
        Me.MskDtAte.DataType = SUControls.SUMaskDataType.SUDate
        Me.MskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtAte.HelpButton = True
        Me.MskDtAte.KeyPreview = True
        Me.MskDtAte.Location = New System.Drawing.Point(33, 112)
        Me.MskDtAte.Mask = "DD/MM/YYYY"
        Me.MskDtAte.Name = "MskDtAte"
        Me.MskDtAte.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.MskDtAte.Size = New System.Drawing.Size(220, 20)
        Me.MskDtAte.TabIndex = 5
        Me.MskDtAte.Version = SUControls.SUMaskButton.SUCalculator
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.BackStyle = VBLibrary.VB6BackStyleConstants.VB6Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(45, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 16)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Tipo de Cálculo:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Frame3D3
        '
        Me.Frame3D3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3D3.Controls.Add(Me.mskDtRecolhimento)
        Me.Frame3D3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame3D3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3D3.Location = New System.Drawing.Point(85, 209)
        Me.Frame3D3.Name = "Frame3D3"
        Me.Frame3D3.Size = New System.Drawing.Size(373, 49)
        Me.Frame3D3.TabIndex = 6
        Me.Frame3D3.TabStop = False
        Me.Frame3D3.Text = "Recolhimento"
        '
        'mskDtRecolhimento
        '
        Me.mskDtRecolhimento.Caption = "Data de Recolhimento:"
        Me.mskDtRecolhimento.ConsiderNullAsZero = False
        Me.mskDtRecolhimento.DataType = SUControls.SUMaskDataType.SUDate
        Me.mskDtRecolhimento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtRecolhimento.HelpButton = True
        Me.mskDtRecolhimento.KeyPreview = True
        Me.mskDtRecolhimento.Location = New System.Drawing.Point(34, 20)
        Me.mskDtRecolhimento.Mask = "DD/MM/YYYY"
        Me.mskDtRecolhimento.Name = "mskDtRecolhimento"
        Me.mskDtRecolhimento.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.mskDtRecolhimento.Size = New System.Drawing.Size(220, 20)
        Me.mskDtRecolhimento.TabIndex = 6
        Me.mskDtRecolhimento.Version = SUControls.SUMaskButton.SUCalculator
        '
        'MskDtNumerica
        '
        Me.MskDtNumerica.ConsiderNullAsZero = False
        Me.MskDtNumerica.DataType = SUControls.SUMaskDataType.SUDate
        Me.MskDtNumerica.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MskDtNumerica.KeyPreview = True
        Me.MskDtNumerica.Location = New System.Drawing.Point(380, 294)
        Me.MskDtNumerica.Mask = "DD/MM/YYYY"
        Me.MskDtNumerica.Name = "MskDtNumerica"
        Me.MskDtNumerica.Scrollbars = SUControls.SUMaskScrollbars.SUDateScroll
        Me.MskDtNumerica.Size = New System.Drawing.Size(81, 20)
        Me.MskDtNumerica.TabIndex = 21
        Me.MskDtNumerica.Visible = False
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton1.AccessKey = "G"
        SuButtonBarButton1.Default = True
        SuButtonBarButton1.Text = "Grava"
        SuButtonBarButton2.AccessKey = "I"
        SuButtonBarButton2.Default = True
        SuButtonBarButton2.Text = "Imprime"
        SuButtonBarButton3.AccessKey = "S"
        SuButtonBarButton3.Picture = CType(resources.GetObject("SuButtonBarButton3.Picture"), System.Drawing.Image)
        SuButtonBarButton3.Text = "Seleciona"
        SuButtonBarButton4.AccessKey = "L"
        SuButtonBarButton4.CausesValidation = False
        SuButtonBarButton4.Default = True
        SuButtonBarButton4.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton1)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton2)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton3)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton4)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(571, 39)
        Me.sbbButtonBar.TabIndex = 24
        '
        'frmControleFgts
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(571, 328)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.PanControle)
        Me.Controls.Add(Me.MskDtNumerica)
        Me.Controls.Add(Me.panImpressao)
        Me.HelpContextID = 127000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(232, 395)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmControleFgts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Controle Recolhimento FGTS"
        CType(Me.panImpressao, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panImpressao.ResumeLayout(False)
        CType(Me.mskDtCompDeImprime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtCompAteImprime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRecAteImprime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtRecDeImprime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanControle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanControle.ResumeLayout(False)
        Me.Frame3D1.ResumeLayout(False)
        Me.Frame3D2.ResumeLayout(False)
        CType(Me.MskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdtCompetencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame3D3.ResumeLayout(False)
        CType(Me.mskDtRecolhimento, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MskDtNumerica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents panImpressao As SUControls.SUPictureBox
    Public WithEvents mskDtCompDeImprime As SUControls.SUMask
    Public WithEvents mskDtCompAteImprime As SUControls.SUMask
    Public WithEvents mskDtRecAteImprime As SUControls.SUMask
    Public WithEvents mskDtRecDeImprime As SUControls.SUMask
    Public WithEvents cmdOK As SUControls.SUCommandButton
    Public WithEvents cmdcancelaImprime As SUControls.SUCommandButton
    Public WithEvents PanControle As SUControls.SUPictureBox
    Public WithEvents Frame3D1 As SUControls.SUFrame
    Public WithEvents OptInMarca As SUControls.SUOptionButton
    Public WithEvents OptInDesmarca As SUControls.SUOptionButton
    Public WithEvents Frame3D2 As SUControls.SUFrame
    Public WithEvents cboTipoCalculo As SUControls.SUComboBox
    Public WithEvents MskDtDe As SUControls.SUMask
    Public WithEvents mskdtCompetencia As SUControls.SUMask
    Public WithEvents MskDtAte As SUControls.SUMask
    Public WithEvents Label4 As SUControls.SULabel
    Public WithEvents Frame3D3 As SUControls.SUFrame
    Public WithEvents mskDtRecolhimento As SUControls.SUMask
    Public WithEvents MskDtNumerica As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar

End Class
