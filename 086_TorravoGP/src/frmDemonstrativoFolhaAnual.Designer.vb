Partial Class frmDemonstrativoFolhaAnual
    Inherits Torravo.GP.frmBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label3 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_000})
        MyBase.ObjectIsInitializing = False
    End Sub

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
        Dim SuButtonBarButton7 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim SuButtonBarButton8 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDemonstrativoFolhaAnual))
        Dim SuButtonBarButton9 As SUControls.SUButtonBarButton = New SUControls.SUButtonBarButton
        Me.chkQuebra = New SUControls.SUCheckBox()
        Me.chkAgrupar = New SUControls.SUCheckBox()
        Me.chkLado = New SUControls.SUCheckBox()
        Me.chkSepararDemitidos = New SUControls.SUCheckBox()
        Me.chkListarComplemento = New SUControls.SUCheckBox()
        Me.chkFormadora = New SUControls.SUCheckBox()
        Me.cboTipoValor = New SUControls.SUComboBox()
        Me.cboTpCalculo = New SUControls.SUComboBox()
        Me.cboSqCalculo = New SUControls.SUComboBox()
        Me.sbbButtonBar = New SUControls.SUButtonBar()
        Me.mskDtAte = New SUControls.SUMask()
        Me.mskDtDe = New SUControls.SUMask()
        Me.Label8 = New SUControls.SULabel()
        Me.lblSimulada = New SUControls.SULabel()
        Me.Label3_000 = New SUControls.SULabel()
        Me.Label1 = New SUControls.SULabel()
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkQuebra
        '
        Me.chkQuebra.BackColor = System.Drawing.SystemColors.Control
        Me.chkQuebra.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkQuebra.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkQuebra.Location = New System.Drawing.Point(159, 224)
        Me.chkQuebra.Name = "chkQuebra"
        Me.chkQuebra.Size = New System.Drawing.Size(175, 18)
        Me.chkQuebra.TabIndex = 15
        Me.chkQuebra.Text = "&Quebrar página por mês"
        Me.chkQuebra.UseVisualStyleBackColor = False
        '
        'chkAgrupar
        '
        Me.chkAgrupar.BackColor = System.Drawing.SystemColors.Control
        Me.chkAgrupar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAgrupar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgrupar.Location = New System.Drawing.Point(159, 144)
        Me.chkAgrupar.Name = "chkAgrupar"
        Me.chkAgrupar.Size = New System.Drawing.Size(207, 18)
        Me.chkAgrupar.TabIndex = 10
        Me.chkAgrupar.Text = "Totalizar as &Verbas no período"
        Me.chkAgrupar.UseVisualStyleBackColor = False
        '
        'chkLado
        '
        Me.chkLado.BackColor = System.Drawing.SystemColors.Control
        Me.chkLado.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLado.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLado.Location = New System.Drawing.Point(159, 192)
        Me.chkLado.Name = "chkLado"
        Me.chkLado.Size = New System.Drawing.Size(235, 18)
        Me.chkLado.TabIndex = 13
        Me.chkLado.Text = "Listar Proven&tos/Descontos lado a lado"
        Me.chkLado.UseVisualStyleBackColor = False
        '
        'chkSepararDemitidos
        '
        Me.chkSepararDemitidos.BackColor = System.Drawing.SystemColors.Control
        Me.chkSepararDemitidos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSepararDemitidos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSepararDemitidos.Location = New System.Drawing.Point(159, 176)
        Me.chkSepararDemitidos.Name = "chkSepararDemitidos"
        Me.chkSepararDemitidos.Size = New System.Drawing.Size(131, 18)
        Me.chkSepararDemitidos.TabIndex = 12
        Me.chkSepararDemitidos.Text = "Listar os D&emitidos"
        Me.chkSepararDemitidos.UseVisualStyleBackColor = False
        '
        'chkListarComplemento
        '
        Me.chkListarComplemento.BackColor = System.Drawing.SystemColors.Control
        Me.chkListarComplemento.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkListarComplemento.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkListarComplemento.Location = New System.Drawing.Point(159, 161)
        Me.chkListarComplemento.Name = "chkListarComplemento"
        Me.chkListarComplemento.Size = New System.Drawing.Size(207, 18)
        Me.chkListarComplemento.TabIndex = 11
        Me.chkListarComplemento.Text = "Listar a c&oluna de complemento"
        Me.chkListarComplemento.UseVisualStyleBackColor = False
        '
        'chkFormadora
        '
        Me.chkFormadora.BackColor = System.Drawing.SystemColors.Control
        Me.chkFormadora.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFormadora.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFormadora.Location = New System.Drawing.Point(159, 208)
        Me.chkFormadora.Name = "chkFormadora"
        Me.chkFormadora.Size = New System.Drawing.Size(175, 18)
        Me.chkFormadora.TabIndex = 14
        Me.chkFormadora.Text = "Listar For&madoras"
        Me.chkFormadora.UseVisualStyleBackColor = False
        '
        'cboTipoValor
        '
        Me.cboTipoValor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTipoValor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTipoValor.Location = New System.Drawing.Point(159, 119)
        Me.cboTipoValor.Name = "cboTipoValor"
        Me.cboTipoValor.Size = New System.Drawing.Size(113, 21)
        Me.cboTipoValor.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTipoValor.TabIndex = 9
        '
        'cboTpCalculo
        '
        Me.cboTpCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTpCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboTpCalculo.Location = New System.Drawing.Point(159, 65)
        Me.cboTpCalculo.Name = "cboTpCalculo"
        Me.cboTpCalculo.Size = New System.Drawing.Size(204, 21)
        Me.cboTpCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboTpCalculo.TabIndex = 4
        '
        'cboSqCalculo
        '
        Me.cboSqCalculo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSqCalculo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSqCalculo.Location = New System.Drawing.Point(159, 91)
        Me.cboSqCalculo.Name = "cboSqCalculo"
        Me.cboSqCalculo.Size = New System.Drawing.Size(47, 21)
        Me.cboSqCalculo.Style = VBLibrary.VBRUN.ComboBoxConstants.vbComboDropdownList
        Me.cboSqCalculo.TabIndex = 6
        '
        'sbbButtonBar
        '
        Me.sbbButtonBar.Align = VBLibrary.VBRUN.AlignConstants.vbAlignTop
        Me.sbbButtonBar.BackColor = System.Drawing.SystemColors.Control
        SuButtonBarButton7.AccessKey = "I"
        SuButtonBarButton7.Default = True
        SuButtonBarButton7.Text = "Imprime"
        SuButtonBarButton8.AccessKey = "S"
        SuButtonBarButton8.Picture = CType(resources.GetObject("SuButtonBarButton2.Picture"), System.Drawing.Image)
        SuButtonBarButton8.Text = "Seleciona"
        SuButtonBarButton9.AccessKey = "L"
        SuButtonBarButton9.CausesValidation = False
        SuButtonBarButton9.Default = True
        SuButtonBarButton9.Text = "Limpa"
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton7)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton8)
        Me.sbbButtonBar.Buttons.Add(SuButtonBarButton9)
        Me.sbbButtonBar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.sbbButtonBar.Dock = System.Windows.Forms.DockStyle.Top
        Me.sbbButtonBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbbButtonBar.KeyPreview = True
        Me.sbbButtonBar.Location = New System.Drawing.Point(0, 0)
        Me.sbbButtonBar.Name = "sbbButtonBar"
        Me.sbbButtonBar.Size = New System.Drawing.Size(425, 39)
        Me.sbbButtonBar.TabIndex = 0
        '
        'mskDtAte
        '
        Me.mskDtAte.Caption = "Até:"
        Me.mskDtAte.ConsiderNullAsZero = False
        Me.mskDtAte.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtAte.Enabled = False
        Me.mskDtAte.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtAte.KeyPreview = True
        Me.mskDtAte.Location = New System.Drawing.Point(247, 41)
        Me.mskDtAte.Mask = "DD/MM/YYYY"
        Me.mskDtAte.Name = "mskDtAte"
        Me.mskDtAte.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtAte.Size = New System.Drawing.Size(116, 20)
        Me.mskDtAte.TabIndex = 2
        '
        'mskDtDe
        '
        Me.mskDtDe.Caption = "Data de Referência De:"
        Me.mskDtDe.ConsiderNullAsZero = False
        Me.mskDtDe.DataType = SUControls.SUMaskDataType.Date
        Me.mskDtDe.Enabled = False
        Me.mskDtDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDtDe.KeyPreview = True
        Me.mskDtDe.Location = New System.Drawing.Point(35, 41)
        Me.mskDtDe.Mask = "DD/MM/YYYY"
        Me.mskDtDe.Name = "mskDtDe"
        Me.mskDtDe.Scrollbars = SUControls.SUMaskScrollbars.None
        Me.mskDtDe.Size = New System.Drawing.Size(210, 20)
        Me.mskDtDe.TabIndex = 1
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(70, 123)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(88, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Valor da Verba:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSimulada
        '
        Me.lblSimulada.BackColor = System.Drawing.SystemColors.Control
        Me.lblSimulada.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.lblSimulada.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSimulada.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSimulada.Location = New System.Drawing.Point(212, 93)
        Me.lblSimulada.Name = "lblSimulada"
        Me.lblSimulada.Size = New System.Drawing.Size(65, 17)
        Me.lblSimulada.TabIndex = 7
        Me.lblSimulada.Text = "Simulada"
        Me.lblSimulada.Visible = False
        '
        'Label3_000
        '
        Me.Label3_000.AutoSize = True
        Me.Label3_000.BackColor = System.Drawing.SystemColors.Control
        Me.Label3_000.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label3_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3_000.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3_000.Location = New System.Drawing.Point(26, 95)
        Me.Label3_000.Name = "Label3_000"
        Me.Label3_000.Size = New System.Drawing.Size(132, 13)
        Me.Label3_000.TabIndex = 5
        Me.Label3_000.Text = "Sequência de Habilitação:"
        Me.Label3_000.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BackStyle = VBLibrary.VB6BackStyleConstants.vbTransparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(25, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Tipo de Cálculo:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmDemonstrativoFolhaAnual
        '
        Me.BorderStyle = VBLibrary.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.CancelButton = Me.sbbButtonBar
        Me.ClientSize = New System.Drawing.Size(425, 241)
        Me.Controls.Add(Me.sbbButtonBar)
        Me.Controls.Add(Me.chkQuebra)
        Me.Controls.Add(Me.chkAgrupar)
        Me.Controls.Add(Me.chkLado)
        Me.Controls.Add(Me.chkSepararDemitidos)
        Me.Controls.Add(Me.chkListarComplemento)
        Me.Controls.Add(Me.chkFormadora)
        Me.Controls.Add(Me.cboTipoValor)
        Me.Controls.Add(Me.cboTpCalculo)
        Me.Controls.Add(Me.cboSqCalculo)
        Me.Controls.Add(Me.mskDtAte)
        Me.Controls.Add(Me.mskDtDe)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblSimulada)
        Me.Controls.Add(Me.Label3_000)
        Me.Controls.Add(Me.Label1)
        Me.HelpContextID = 782000
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(251, 191)
        Me.MaxButton = False
        Me.MDIChild = True
        Me.Name = "frmDemonstrativoFolhaAnual"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Demonstrativo da Folha Anual"
        CType(Me.sbbButtonBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtAte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDtDe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents chkQuebra As SUControls.SUCheckBox
    Public WithEvents chkAgrupar As SUControls.SUCheckBox
    Public WithEvents chkLado As SUControls.SUCheckBox
    Public WithEvents chkSepararDemitidos As SUControls.SUCheckBox
    Public WithEvents chkListarComplemento As SUControls.SUCheckBox
    Public WithEvents chkFormadora As SUControls.SUCheckBox
    Public WithEvents cboTipoValor As SUControls.SUComboBox
    Public WithEvents cboTpCalculo As SUControls.SUComboBox
    Public WithEvents cboSqCalculo As SUControls.SUComboBox
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskDtAte As SUControls.SUMask
    Public WithEvents mskDtDe As SUControls.SUMask
    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents lblSimulada As SUControls.SULabel
    Public WithEvents Label3_000 As SUControls.SULabel
    Public WithEvents Label1 As SUControls.SULabel
End Class
